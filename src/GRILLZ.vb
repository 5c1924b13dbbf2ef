' Shows the data points of random-access file 1 (record number, abscissa, ordinate, curve, point,
' weight, filter, indicator) in Feuille8.Grid1, and lets the user page through them, filter them
' by criteria, and add, edit or delete points and weights. proggrille is the entry point: it opens
' the files, reads header record fiche3, sizes the grid with gridfix and adaptgrid, fills it with
' fill_lines, and then shows the form modally in a loop. Paging works in windows of 2000 records,
' tracked in tra and tramax; criteria state lives in applycrit, mycrit, jmin and
' PRINCIPZ.strok/jv2. fill_lines chooses its range from the operat strings, so initoper must run
' before any fill. Header labels etiq1–etiq8 are placed from column widths computed in majsize and
' shifted by majleft when the grid scrolls sideways.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module GRILLZ

    '----- système d'affichage sur trois niveaux:
    '       1.. consultation directe
    '       2.. consultation directe avec application d'un critère
    '       3.. consultation par DATA

    Dim lenetiq(8) As Short
    ''' <summary>
    ''' Left positions for labels etiq2..etiq8, built by majsize as a running sum of grid column
    ''' widths and then shifted in place by majleft for horizontal scrolling.
    ''' </summary>
    Dim colleft(8) As Short
    ''' <summary>
    ''' Visibility flags (1 or 0) for labels 2..8, set by majleft; a label is hidden when the next
    ''' label starts at or before its own left edge.
    ''' </summary>
    Dim colvis(8) As Short

    ''' <summary>
    ''' Set by adaptgrid to "s1" below 2000 records, "s2" at exactly 2000, and "s3" above; stat1
    ''' &amp; stat2 forms the layout key that titreco reads.
    ''' </summary>
    Public stat2 As String          '(utilisé avec stat1 pour déterminer la bonne conf visuelle)
    ''' <summary>
    ''' "o" when grid row 0 holds data (no fixed header row), "n" when row 0 is a fixed header;
    ''' written by gridfix and fill_lines and read by actnav to count rows.
    ''' </summary>
    Public iswdata As String        '("o", "n")
    ''' <summary>
    ''' Also gates the empty-file question in proggrille.
    ''' </summary>
    Public majfile As String        'donne le "ok" d'appel de findsa
    ''' <summary>
    ''' proggrille sets it to "s0" before the first adaptgrid; titreco then replaces "s0" with that
    ''' call's stat2, so the first size class fixes the header layout from then on.
    ''' </summary>
    Public stat1 As String          'statut sans critère (=s0 voir titreco())
    ''' <summary>
    ''' Set to "o" when code moves the slider (minslider, maxslider, majslider) and to "n" after
    ''' c16click refills the grid.
    ''' </summary>
    Public cmajtra As String
    ''' <summary>
    ''' Number of completed 2000-match windows found by evalcrit (final strok − 1); maxslider sets
    ''' strok to it.
    ''' </summary>
    Public maxstrok As Short
    Public lastpos As Integer
    ''' <summary>
    ''' Set to 1 while addpnts shows the form to collect a value and back to 0 when entry ends.
    ''' </summary>
    Public t5focus As Integer
    ''' <summary>
    ''' Start record of the slider window; sldcons rounds it to a multiple of 2000, and delpnts adds
    ''' it to the selected row when the last window is shown.
    ''' </summary>
    Public numreca0 As Integer
    ''' <summary>
    ''' Number of records the plain display operations (affiche, restaure, free0) put in the grid:
    ''' at most 2000.
    ''' </summary>
    Public numreca As Integer
    ''' <summary>
    ''' Zero-based index of the 2000-record window on show; window tra starts at record tra*2000.
    ''' </summary>
    Public tra As Integer
    ''' <summary>
    ''' Set by majtra; for example 4500 records give Int(4500/2000) = 2, so tra runs 0..2.
    ''' </summary>
    Public tramax As Integer        '#traversés = tramax +1
    ''' <summary>
    ''' Last record of the slider window, always numreca0 + 1999 after sldcons.
    ''' </summary>
    Public numreca1 As Integer
    ''' <summary>
    ''' Number of records matching the criteria; under criteria, gridrows and c16click size the grid
    ''' from it instead of numrec.
    ''' </summary>
    Public jv1 As Integer
    ''' <summary>
    ''' When "o", the generic fill loop at the end of fill_lines is skipped, because the criteria
    ''' operations fill the grid themselves through critrowcol.
    ''' </summary>
    Public applycrit As String      'atteste de la mise en route d'un crit ("o" ou "n")
    ''' <summary>
    ''' Element 13 holds the comparison code for the abscissa and element 14 the code for the
    ''' ordinate; critrowcol reads both.
    ''' </summary>
    Public mycrit() As Short        'le plan de critère
    Public jmin() As Integer        'prem ligne satisfaisant chaque strok
    ''' <summary>
    ''' Operation names at indices 1..14, set by initoper and passed to fill_lines, for example
    ''' operat(1) = "affiche".
    ''' </summary>
    Public operat() As String
    Const ntps As Short = 100

    ''' <summary>
    ''' Divisor that turns a label length into a width in characters: a 10-character label gives
    ''' Int(10 / 0.9) = 11.
    ''' </summary>
    Const coefg As Single = 0.9

    ''' <summary>
    ''' Resizes the grid and the navigation state for a count of nu records. It sets the row count,
    ''' works out the window count, enables the buttons that fit, picks stat2 and redraws the
    ''' headers through titreco. nu is copied into nu1 before each ByRef call, so majtra and actnav
    ''' work on a copy and nu stays unchanged for the tests below.
    ''' </summary>
    Public Sub adaptgrid(ByRef nu As Integer) ' suppose que la grille a déjà été initialisée

        Dim nu1 As Integer

        gridrows()
        nu1 = nu
        majtra(nu1)
        nu1 = nu
        actnav(nu1)

        ' Example: 4500 gives "s3" and updates the slider bounds, 2000 gives "s2", and 150 gives
        ' "s1".
        If nu > 2000 Then
            stat2 = "s3"
        Else
            If nu = 2000 Then
                stat2 = "s2"
            Else
                stat2 = "s1"
            End If
        End If

        If nu > 2000 Then majslidval()

        Feuille8.Grid1.HighLight = MSFlexGridLib.HighLightSettings.flexHighlightWithFocus
        titreco(stat1 & stat2)

    End Sub

    ''' <summary>
    ''' Reads record i from file 1 and writes it to grid row PRINCIPZ.jv2 only when it passes the
    ''' abscissa and ordinate tests; jv2 then advances. Records at or below jmi are skipped without
    ''' being read, so callers pass the index just before the first record they want. Callers stop
    ''' once jv2 reaches 2000, which fills one window of matches.
    ''' </summary>
    Public Sub critrowcol(ByRef i As Integer, ByRef jmi As Integer, ByRef my_Renamed As Short())

        ' jmi = jmin(strok - 1) - 1

        Dim numpos1 As Integer
        Dim ordcorb As Short, oi As Single
        Dim ctr As Short, t1 As Integer, t2 As Integer
        Dim abcp As Single
        Dim a1 As String

        On Error GoTo errorhandle

        ' Returns before any file access, so a skipped record costs nothing.
        If i <= jmi Then Exit Sub

        ' calcnumpos1 gives the file-1 position of record i from the curve count nbc;
        ' PRINCIPZ.fiche then holds that record for the tests below.
        numpos1 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i)
        FileGet(1, PRINCIPZ.fiche, numpos1)
        ordcorb = PRINCIPZ.fiche.ordcorb
        oi = PRINCIPZ.fiche.absc

        ' Codes as tested: 60 <, 61 =, 62 >, 121 <=, 123 >=, 91 inside [critabs1, critabs2] with
        ' both ends included, 93 strictly between them. Any other code applies no abscissa test.
        ' Example: with 91 and bounds 2 and 5, abscissas 2 and 5 pass; with 93 they fail.
        Select Case my_Renamed(13)
            Case Is = 60
                If PRINCIPZ.fiche.absc < PRINCIPZ.critabs1 Then
                Else
                    Exit Sub
                End If
            Case Is = 61
                If PRINCIPZ.fiche.absc = PRINCIPZ.critabs1 Then
                Else
                    Exit Sub
                End If
            Case Is = 62
                If PRINCIPZ.fiche.absc > PRINCIPZ.critabs1 Then
                Else
                    Exit Sub
                End If
            Case Is = 121
                If PRINCIPZ.fiche.absc <= PRINCIPZ.critabs1 Then
                Else
                    Exit Sub
                End If
            Case Is = 123
                If PRINCIPZ.fiche.absc >= PRINCIPZ.critabs1 Then
                Else
                    Exit Sub
                End If
            Case Is = 91
                If PRINCIPZ.fiche.absc >= PRINCIPZ.critabs1 And PRINCIPZ.fiche.absc <= PRINCIPZ.critabs2 Then
                Else
                    Exit Sub
                End If
            Case Is = 93
                If PRINCIPZ.fiche.absc > PRINCIPZ.critabs1 And PRINCIPZ.fiche.absc < PRINCIPZ.critabs2 Then
                Else
                    Exit Sub
                End If
        End Select

        ' Same code table as for the abscissa, applied to the ordinate with critord1 and critord2;
        ' a record must pass both tests to be shown.
        Select Case my_Renamed(14)
            Case Is = 60
                If PRINCIPZ.fiche.ordo < PRINCIPZ.critord1 Then
                Else
                    Exit Sub
                End If
            Case Is = 61
                If PRINCIPZ.fiche.ordo = PRINCIPZ.critord1 Then
                Else
                    Exit Sub
                End If
            Case Is = 62
                If PRINCIPZ.fiche.ordo > PRINCIPZ.critord1 Then
                Else
                    Exit Sub
                End If
            Case Is = 121
                If PRINCIPZ.fiche.ordo <= PRINCIPZ.critord1 Then
                Else
                    Exit Sub
                End If
            Case Is = 123
                If PRINCIPZ.fiche.ordo >= PRINCIPZ.critord1 Then
                Else
                    Exit Sub
                End If
            Case Is = 91
                If PRINCIPZ.fiche.ordo >= PRINCIPZ.critord1 And PRINCIPZ.fiche.ordo <= PRINCIPZ.critord2 Then
                Else
                    Exit Sub
                End If
            Case Is = 93
                If PRINCIPZ.fiche.ordo > PRINCIPZ.critord1 And PRINCIPZ.fiche.ordo < PRINCIPZ.critord2 Then
                Else
                    Exit Sub
                End If
        End Select

        '1890:
        Feuille8.Grid1.Row = PRINCIPZ.jv2

        '1900:
        Feuille8.Grid1.Col = 0

        '1910:
        Feuille8.Grid1.Text = i

        '1920:
        Feuille8.Grid1.Col = 1

        '1930:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.absc
        ' The width trackers grow to the longest text written, so majsize can widen the column;
        ' here the curve column (3) does not update maxcrb.
        If Len(Feuille8.Grid1.Text) > PRINCIPZ.maxcabs Then PRINCIPZ.maxcabs = Len(Feuille8.Grid1.Text)

        '1940:
        Feuille8.Grid1.Col = 2

        '1950:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.ordo
        If Len(Feuille8.Grid1.Text) > PRINCIPZ.maxordo Then PRINCIPZ.maxordo = Len(Feuille8.Grid1.Text)

        '1960:
        Feuille8.Grid1.Col = 3

        '1970:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.ordcorb

        '1980:
        Feuille8.Grid1.Col = 4

        '1990:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.ordpnt
        If Len(Feuille8.Grid1.Text) > PRINCIPZ.maxpnt Then PRINCIPZ.maxpnt = Len(Feuille8.Grid1.Text)

        '1992:
        Feuille8.Grid1.Col = 6

        '1994:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.Filter_Renamed

        '11000:
        Feuille8.Grid1.Col = 7

        '11010:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.minrepi

        ' ctr is 1 only for the first record. f7rowcol looks up a weight for this curve and
        ' abscissa and reports through t2; when t2 is positive, the weight it left in fiche7 goes
        ' to column 5. Unlike gridrowcol, this lookup runs whether or not weighting is on.
        If i = 1 Then ctr = 1 Else ctr = 0
        t1 = 0
        abcp = PRINCIPZ.f7rowcol(ctr, ordcorb, oi, t2, t1)

        If t2 > 0 Then
            Feuille8.Grid1.Col = 5
            Feuille8.Grid1.Text = PRINCIPZ.fiche7.pondsti
        End If

        ' jv2 is both the next free row and the running match count that the fill_lines and
        ' evalcrit loops compare with 2000.
        PRINCIPZ.jv2 = PRINCIPZ.jv2 + 1

        Exit Sub

errorhandle:

        '15500:
        PRINCIPZ.errorplus()
        ' A Yes answer resumes at the statement after the failing one; any other answer goes to
        ' quitter, which counts a repeat, sets varquit to "O", resets the mouse pointer and calls
        ' sortie.
        a1 = ErrorToString() & PRINCIPZ.msgplus & ". "
        a1 = a1 & MESSAGIZ.mess(257, 0)
        Select Case PRINCIPZ.showmess(1, a1, 36, MESSAGIZ.mess(98, 0))
            Case vbYes
                Resume Next
        End Select
        Resume quitter
quitter:
        '15600:
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        displayz.drz_mousepointer(0, 0, 0)
        PRINCIPZ.sortie()

    End Sub

    ''' <summary>
    ''' Disables the four window buttons and Frame1; actnav uses it when everything fits in one
    ''' window.
    ''' </summary>
    Public Sub disactnav()

        Feuille8.Commande11.Enabled = False
        Feuille8.Commande12.Enabled = False
        Feuille8.Commande13.Enabled = False
        Feuille8.Commande14.Enabled = False
        Feuille8.Frame1.Enabled = False

    End Sub

    ''' <summary>
    ''' Commande11/12 are enabled only when a window exists before the current one (tra &gt; 0), and
    ''' Commande13/14 only when one exists after it (tra &lt; tramax). Example with tramax = 2: at
    ''' tra = 0 only 13/14 work, at tra = 1 all four work, at tra = 2 only 11/12 work.
    ''' </summary>
    Public Sub enactnav() ' suppose que la grille a déjà été initialisée

        Feuille8.Frame1.Enabled = True

        If tra > 0 Then
            Feuille8.Commande11.Enabled = True
            Feuille8.Commande12.Enabled = True
        Else
            Feuille8.Commande11.Enabled = False
            Feuille8.Commande12.Enabled = False
        End If

        If tra < tramax Then
            Feuille8.Commande13.Enabled = True
            Feuille8.Commande14.Enabled = True
        Else
            Feuille8.Commande13.Enabled = False
            Feuille8.Commande14.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Empties the grid, resets its row count from numrec or jv1, and refills it with the "free0"
    ''' range, which is the first 2000 records or all of them if fewer; the mouse pointer changes
    ''' for the length of the refill.
    ''' </summary>
    Public Sub free0()

        displayz.drz_mousepointer(0, 0, 11)

        suplines()
        gridrows()
        fill_lines(operat(11))

        displayz.drz_mousepointer(0, 0, 0)

    End Sub

    ''' <summary>
    ''' Sets fiche2.pondi, the weight of a new curve. When fiche3.ponderi is "O", the user is asked
    ''' for a number; otherwise the default "1" is kept, so pondi becomes 1.
    ''' </summary>
    Public Sub gpond()

        Dim a As String = "1"
        Dim b As Single

        If UCase(PRINCIPZ.fiche3.ponderi) = "O" Then

            Do
                a = MESSAGIZ.dinputbox(MESSAGIZ.mess(673, 0), MESSAGIZ.mess(426, 0), a, 0, 0)
                If PRINCIPZ.testkit(3) Then Exit Sub
                ' An empty answer asks again if the user confirms; any other choice counts a
                ' repeat, sets varquit and calls sortie, leaving pondi unchanged.
                If a = "" Then
                    Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(4, 0), 49, MESSAGIZ.mess(99, 0))
                        Case vbOK
                            Continue Do
                        Case Else
                            PRINCIPZ.repet = PRINCIPZ.repet + 1
                            PRINCIPZ.varquit = "O"
                            PRINCIPZ.sortie()
                            Exit Sub
                    End Select
                Else
                    ' Non-numeric input is offered a retry (Yes) or a quit; only a value that
                    ' isi13numerik accepts leaves the loop.
                    If PRINCIPZ.isi13numerik(a) = False Then
                        Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(8, 0), 36, MESSAGIZ.mess(98, 0))
                            Case vbYes
                                Continue Do
                            Case Else
                                PRINCIPZ.repet = PRINCIPZ.repet + 1
                                PRINCIPZ.varquit = "O"
                                PRINCIPZ.sortie()
                                Exit Sub
                        End Select
                    Else
                        Exit Do
                    End If
                End If
            Loop
        End If
        ' Reached either with the default "1" or with validated numeric text.
        b = CSng(a)
        PRINCIPZ.fiche2.pondi = b
    End Sub

    ''' <summary>
    ''' Unconditionally writes record i to grid row j and then increments j; because j is ByRef, the
    ''' caller's row counter moves on with each call. Column 5 (weight) is filled only when
    ''' weighting is on and f7rowcol finds a weight.
    ''' </summary>
    Public Sub gridrowcol(ByRef i As Integer, ByRef j As Integer)
        Dim numpos1 As Integer
        Dim ordcorb As Short, oi As Single
        Dim ctr As Short, t1 As Integer, t2 As Integer, abcp As Single

        On Error GoTo errorhandle

        numpos1 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i)
        FileGet(1, PRINCIPZ.fiche, numpos1)

        ordcorb = PRINCIPZ.fiche.ordcorb
        oi = PRINCIPZ.fiche.absc

        '890:
        Feuille8.Grid1.Row = j

        '900:
        Feuille8.Grid1.Col = 0

        '910:
        Feuille8.Grid1.Text = i

        '920:
        Feuille8.Grid1.Col = 1

        '930:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.absc
        ' Tracks the longest abscissa text; majvar resets the trackers before a fill, and majsize
        ' turns them into column widths.
        If Len(Feuille8.Grid1.Text) > PRINCIPZ.maxcabs Then PRINCIPZ.maxcabs = Len(Feuille8.Grid1.Text)

        '940:
        Feuille8.Grid1.Col = 2

        '950:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.ordo
        If Len(Feuille8.Grid1.Text) > PRINCIPZ.maxordo Then PRINCIPZ.maxordo = Len(Feuille8.Grid1.Text)

        '960:
        Feuille8.Grid1.Col = 3

        '970:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.ordcorb
        If Len(Feuille8.Grid1.Text) > PRINCIPZ.maxcrb Then PRINCIPZ.maxcrb = Len(Feuille8.Grid1.Text)

        '980:
        Feuille8.Grid1.Col = 4

        '990:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.ordpnt
        If Len(Feuille8.Grid1.Text) > PRINCIPZ.maxpnt Then PRINCIPZ.maxpnt = Len(Feuille8.Grid1.Text)

        '992:
        Feuille8.Grid1.Col = 6

        '994:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.Filter_Renamed

        '1000:
        Feuille8.Grid1.Col = 7

        '1010:
        Feuille8.Grid1.Text = PRINCIPZ.fiche.minrepi

        ' The weight lookup is skipped when weighting is off, which keeps column 5 empty in that
        ' case.
        If UCase(PRINCIPZ.fiche3.ponderi) = "O" Then

            If i = 1 Then ctr = 1 Else ctr = 0
            t1 = 0
            abcp = PRINCIPZ.f7rowcol(ctr, ordcorb, oi, t2, t1)

            If t2 > 0 Then
                Feuille8.Grid1.Col = 5
                Feuille8.Grid1.Text = PRINCIPZ.fiche7.pondsti
            End If
        End If
        ' Advanced only on success; after a Resume Next from the error handler, this still runs if
        ' the error came earlier.
        j = j + 1

        Exit Sub

errorhandle:

        '2008:
        If Err.Number = 30009 Then
            ' On error 30009, the grid grows to j + 1 rows and the failing statement runs again,
            ' so a fill can go beyond the row count gridrows set.
            Feuille8.Grid1.Rows = j + 1
            Resume
        End If

        PRINCIPZ.errorplus()
        ' Other errors ask the user: Yes skips to the next statement, anything else quits through
        ' sortie.
        Select Case PRINCIPZ.showmess(1, ErrorToString() & PRINCIPZ.msgplus & ". " & MESSAGIZ.mess(698, 0), 20, MESSAGIZ.mess(98, 0))
            Case vbYes
                '2518:
                Resume Next
        End Select
        Resume quitter
quitter:
        '2538:
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()

    End Sub

    ''' <summary>
    ''' Sets the widths of grid columns 1–4 and places header labels 2–8 over the columns, then
    ''' applies the horizontal scroll offset through majleft(a).
    ''' </summary>
    Public Sub majsize(ByRef a As Short)

        On Error GoTo errorhandle

        colleft(0) = 0
        colleft(1) = Feuille8.etiq1.Left
        Dim preced As Short = colleft(0) + colleft(1)

        '1022:
        If PRINCIPZ.maxcabs > lenetiq(2) Then
            ' Each width is the larger of the widest data text and the label length, at 100 units
            ' per character scaled by taille/8. Example at taille 8: maxcabs 12 against a
            ' 10-character label gives 1200; at taille 10 it gives 1500. Label lengths are indexed
            ' one above the grid column, so column 1 is compared with lenetiq(2).
            Feuille8.Grid1.ColWidth(1) = 100 * PRINCIPZ.maxcabs * PRINCIPZ.taille / 8
        Else
            Feuille8.Grid1.ColWidth(1) = lenetiq(2) * 100 * PRINCIPZ.taille / 8
        End If
        ' colleft(2) is the label-1 position plus column 0's width converted by wxi; each later
        ' colleft(k) adds the width of column k − 2 to colleft(k − 1).
        colleft(2) = preced + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(0), 0, "")

        preced = colleft(2)

        If PRINCIPZ.maxordo > lenetiq(3) Then
            '1024:
            Feuille8.Grid1.ColWidth(2) = 100 * PRINCIPZ.maxordo * PRINCIPZ.taille / 8
        Else
            Feuille8.Grid1.ColWidth(2) = lenetiq(3) * 100 * PRINCIPZ.taille / 8
        End If
        ' Computed after ColWidth(1) has been set above, so label 3 follows the new abscissa
        ' width.
        colleft(3) = preced + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(1), 0, "")

        preced = colleft(3)
        colleft(4) = preced + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(2), 0, "")

        preced = colleft(4)
        If PRINCIPZ.maxcrb > lenetiq(4) Then
            '1025:
            Feuille8.Grid1.ColWidth(3) = 100 * PRINCIPZ.maxcrb * PRINCIPZ.taille / 8
        Else
            Feuille8.Grid1.ColWidth(3) = lenetiq(4) * 100 * PRINCIPZ.taille / 8
        End If

        If PRINCIPZ.maxpnt > lenetiq(5) Then
            '1026:
            Feuille8.Grid1.ColWidth(4) = 100 * PRINCIPZ.maxpnt * PRINCIPZ.taille / 8
        Else
            Feuille8.Grid1.ColWidth(4) = lenetiq(5) * 100 * PRINCIPZ.taille / 8
        End If

        colleft(5) = preced + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(3), 0, "")

        preced = colleft(5)
        colleft(6) = preced + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(4), 0, "")

        preced = colleft(6)
        colleft(7) = preced + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(5), 0, "")

        preced = colleft(7)
        colleft(8) = preced + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(6), 0, "")

        preced = colleft(8)

        ' Labels 2–6 copy the widths of columns 1–5 so each header spans its column.
        Feuille8.etiq2.Width = Feuille8.Grid1.ColWidth(1)
        Feuille8.etiq3.Width = Feuille8.Grid1.ColWidth(2)
        Feuille8.etiq4.Width = Feuille8.Grid1.ColWidth(3)
        Feuille8.etiq5.Width = Feuille8.Grid1.ColWidth(4)
        Feuille8.etiq6.Width = Feuille8.Grid1.ColWidth(5)

        ' majleft shifts colleft in place, so it must come after the positions have been rebuilt
        ' here.
        majleft(a)

        Exit Sub

errorhandle:
        '10035:
        PRINCIPZ.errorplus()

        '10037:
        Select Case Err.Number
            ' Errors 30010 and 30014 are skipped without a message; other errors offer resume or
            ' quit.
            Case 30010, 30014
                Resume Next
            Case Else

                Dim a9 As String = ErrorToString() & PRINCIPZ.msgplus & ". "
                a9 = a9 & MESSAGIZ.mess(257, 0)

                Select Case PRINCIPZ.showmess(1, a9, 36, MESSAGIZ.mess(98, 0))
                    Case vbYes
                        Resume Next
                End Select
                Resume quitter
quitter:
                '10039:
                PRINCIPZ.repet = PRINCIPZ.repet + 1
                PRINCIPZ.varquit = "O"
                PRINCIPZ.sortie()

        End Select

    End Sub

    ''' <summary>
    ''' Entry point of the grid view. It either takes file1 directly, follows the "liaison" or
    ''' "grille" origin, or asks the user for a file. It opens the files, creates a default header
    ''' when file 3 is empty, reads the curve count, prepares and fills the grid, and then keeps
    ''' showing Feuille8 modally until testkit says to leave.
    ''' </summary>
    Public Sub proggrille(ByRef file1 As String)

        Dim reponse As Short
        Dim nbrec3 As Short
        Dim ouvre As Short
        Dim g1 As Short
        Dim spx As String
        Dim x As Short

        On Error GoTo errorhandle

        '10:
        PRINCIPZ.program = "grille"
        PRINCIPZ.modulo = "proggrille"
        PRINCIPZ.repaj = 0
        x = x + 1
        initoper()

        '11:
        If file1 <> "" Then

            ' With a file name given, the font is forced to Arial 8 and the run jumps to opening
            ' the files, skipping the font dialog and file choice.
            PRINCIPZ.fichiers = file1
            PRINCIPZ.Fichier1 = PRINCIPZ.fichiers

            CENTERZ.openregroup()

            PRINCIPZ.dialoc = "o"
            ' dialoc is "o" only while the font is being set here.
            Feuille8.Grid1.Font = VB6.FontChangeName(Feuille8.Grid1.Font, "arial")
            PRINCIPZ.printerv1 = "arial"
            Feuille8.Grid1.Font = VB6.FontChangeSize(Feuille8.Grid1.Font, 8)
            PRINCIPZ.printerv2 = 8
            PRINCIPZ.taille = 8

            PRINCIPZ.dialoc = "n"

            GoTo devmess

        End If

        '15:
        If PRINCIPZ.origin = "liaison" Then
            ' From "liaison", the files are taken as already open, so the run goes straight to
            ' reading the header.
            GoTo var3
        End If

        '20:
        If PRINCIPZ.resoh = 0 Then
            '30:
            PRINCIPZ.resoh = 640
            PRINCIPZ.resov = 480
            '40:
        End If

' The error handler returns here for errors 380 and 32755 when the user answers Yes, so the font
' choice runs again.
reprise:
        '160:
        PRINCIPZ.choofont1(2, 1)

        If PRINCIPZ.testkit(1) Then
            Exit Sub
        End If

        '320:
        PRINCIPZ.taille = Feuille8.Grid1.Font.SizeInPoints

        '325:
        If PRINCIPZ.origin = "grille" Then
            ' Coming from "grille", the font choice is redone but the file choice is skipped.
            GoTo var3
        End If

        '330:
        reponse = PRINCIPZ.showmess(0, MESSAGIZ.mess(344, 0), 64, MESSAGIZ.mess(37, 0))

        ' Loops until a usable file is chosen: the loop is left only by GoTo or Exit Sub.
        While True

            '350:
            PRINCIPZ.mnufileopen3()

            PRINCIPZ.subprogopna()
            ' When subprogopna sets msg1126 to "o", the flag is cleared and the file dialog is
            ' shown again.
            If PRINCIPZ.msg1126 = "o" Then
                PRINCIPZ.varquit = ""
                PRINCIPZ.msg1126 = ""
            Else
                '355:
                If PRINCIPZ.fileopen_Renamed = "n/a" And PRINCIPZ.rajou = 0 Then numfic2()

                '360:
                If PRINCIPZ.testkit(1) Then Exit Sub

                '370:
                If FileLen(PRINCIPZ.fichiers) = 0 And majfile = "o" Then
                    '380:
                    If PRINCIPZ.showmess(1, MESSAGIZ.mess(423, 0), 36, MESSAGIZ.mess(37, 0)) <> vbYes Then
                        '390:
                        PRINCIPZ.pclose(0)
                        ' A zero-length file that the user declines to start over is closed and
                        ' deleted, and the dialog comes back.
                        Kill(PRINCIPZ.fichiers)
                        '400:
                    Else
                        ' Accepting the empty file marks it "new" and then carries on through
                        ' calcpocom.
                        GoTo fichnouv
                    End If
                Else
                    ' A non-empty file, or majfile not "o", goes directly to computing the comment
                    ' record length.
                    GoTo calcpocom
                End If
            End If
        End While

        '410:
fichnouv:
        '420:
        PRINCIPZ.numfile = "new"

        '430:

        '440:
calcpocom:
        ' pocom is the record length passed to popena: that of fiche6 when xcom is "1", otherwise
        ' that of fiche4.
        If PRINCIPZ.xcom = "1" Then
            PRINCIPZ.pocom = Len(PRINCIPZ.fiche6)
        Else
            PRINCIPZ.pocom = Len(PRINCIPZ.fiche4)
        End If

devmess:
        '600:
        ouvre = PRINCIPZ.popena(0, "111111", PRINCIPZ.pocom)

        ' testkit(4) stops here if opening failed; nopi2 then starts from the running point count
        ' rajou.
        If PRINCIPZ.testkit(4) Then Exit Sub

        PRINCIPZ.nopi2 = PRINCIPZ.rajou
' numrec takes the point count rajou; file 3 holds the header, so a length of zero means a
' brand-new data set.
var3:
        '630:
        PRINCIPZ.numrec = PRINCIPZ.rajou

        '632:
        nbrec3 = LOF(3) / Len(PRINCIPZ.fiche3)

        '634:
        If nbrec3 = 0 Then
            ' A new data set gets default header values, a question about whether abscissas are
            ' dates, and 25 blank comment records.
            PRINCIPZ.emptyl = "o"
            PRINCIPZ.fiche3.nbci = 0

            '635:
            reponse = PRINCIPZ.showmess(0, MESSAGIZ.mess(424, 0), 64, MESSAGIZ.mess(11, 0))

            '636:
            PRINCIPZ.fiche3.ligni = 25
            PRINCIPZ.fiche3.coloni = 80
            PRINCIPZ.fiche3.chvaryi = "t"
            PRINCIPZ.fiche3.chvarxi = "t"
            PRINCIPZ.fiche3.sigyi = 5
            PRINCIPZ.fiche3.sigxi = 5
            PRINCIPZ.fiche3.ynomi = 0

            ' An empty answer asks again on Yes; any other choice leaves the loop, counts a repeat
            ' and returns without writing a header.
            Do
                '637:
                PRINCIPZ.fiche3.qdati = MESSAGIZ.dinputbox(MESSAGIZ.mess(425, 0), MESSAGIZ.mess(426, 0), "n", 0, 0)
                If PRINCIPZ.testkit(3) Then Exit Sub
                If PRINCIPZ.fiche3.qdati = "" Then
                    Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(97, 0), 36, MESSAGIZ.mess(98, 0))
                        Case vbYes
                        Case Else
                            Exit Do
                    End Select
                Else
                    GoTo qdatok
                End If
            Loop

            PRINCIPZ.repet = PRINCIPZ.repet + 1
            Exit Sub

qdatok:
            ' Only "o"/"O" sets opdati to 1; any other non-empty answer leaves it as it was.
            If UCase(PRINCIPZ.fiche3.qdati) = "O" Then
                PRINCIPZ.fiche3.opdati = 1
            End If

            '638:
            FilePut(3, PRINCIPZ.fiche3, 1)
            DECLIZ.ef_update(3, -1)

            ' Writes blank comment records 1 to 25 in file 4, the count that addpnts later copies
            ' into file 1.
            For g1 = 1 To 25
                PRINCIPZ.fiche4.varnomi = ""
                PRINCIPZ.fiche4.texti = ""
                FilePut(4, PRINCIPZ.fiche4, g1)
            Next
            DECLIZ.ef_update(4, -1)

            ' Colors and message 983 in Text3 tell the user that an empty set was created.
            Feuille8.Text3.BackColor = System.Drawing.ColorTranslator.FromOle(65535)
            Feuille8.Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(32768)
            Feuille8.Text3.Text = MESSAGIZ.mess(983, 0)

            '640:
        End If

        ' Reads the header again, so the new and the existing file follow the same path from here.
        FileGet(3, PRINCIPZ.fiche3, 1)

        PRINCIPZ.nbc = PRINCIPZ.fiche3.nbci

        ' Sets the weight or point choice list from ponderi before any rows are drawn.
        If PRINCIPZ.spfm = 0 Then list1_custom()
        ' nop and npndc get one slot per curve plus slot 0.
        ReDim PRINCIPZ.nop(PRINCIPZ.nbc)
        ReDim PRINCIPZ.npndc(PRINCIPZ.nbc)

        PRINCIPZ.numrec2 = 0
        PRINCIPZ.numpnd = 0

        ' Only with curves and records is the count checked against calvarst(2) and the curve
        ' names shown; otherwise numrec and numreca are zeroed, so the grid is sized as empty.
        If PRINCIPZ.nbc > 0 And PRINCIPZ.numrec > 0 Then

            PRINCIPZ.numrec2 = CENTERZ.calvarst(2)

            ' A mismatch counts only when filstdses is "O" and enumrec also differs; a No answer
            ' (vbNo, 7) leaves the view.
            If PRINCIPZ.numrec <> PRINCIPZ.numrec2 And (PRINCIPZ.filstdses = "O" And PRINCIPZ.enumrec <> PRINCIPZ.numrec2) Then

                If PRINCIPZ.showmess(1, MESSAGIZ.mess(723, 0), 36, MESSAGIZ.mess(37, 0)) = 7 Then
                    PRINCIPZ.repet = PRINCIPZ.repet + 1
                    Exit Sub
                End If
            Else
                ' When the counts agree, or filstdses is not "O", a stored session count enumrec
                ' replaces numrec if filstdses is "O".
                If PRINCIPZ.filstdses = "O" Then
                    PRINCIPZ.numrec = PRINCIPZ.enumrec
                End If
            End If

            Feuille8.Text3.Text = dispname()
        Else
            numreca = 0
            PRINCIPZ.numrec = 0
        End If

        '642:
        Feuille8.Text = Feuille8.Text & " : " & PRINCIPZ.fichier

        '650:
        gridfix()

        '660:
        Feuille8.Grid1.Cols = 8
        ' Eight columns: record, abscissa, ordinate, curve, point, weight, filter, indicator.
        showsevcol()

        ' "s0" makes titreco choose the header layout from this first adaptgrid call.
        stat1 = "s0"
        adaptgrid(PRINCIPZ.numrec)

        If PRINCIPZ.numrec <> 0 Then

            '810:
            Feuille8.Grid1.ColWidth(0) = 100 * Len(CStr(PRINCIPZ.numrec)) * PRINCIPZ.taille / 8

        Else

            ' Column 0 is sized by the number of digits in numrec: 12345 gives 5 × 100 = 500 at
            ' taille 8; with no records it is 1000.
            Feuille8.Grid1.ColWidth(0) = 1000

        End If

        '840:
        Feuille8.Grid1.ColWidth(3) = 300 * PRINCIPZ.taille / 8

        '860:
        If UCase(PRINCIPZ.fiche3.ponderi) = "O" Then

            ' Column 5 is widened only with weighting on; titreco sets it to 1 otherwise.
            Feuille8.Grid1.ColWidth(5) = 600 * PRINCIPZ.taille / 8

        End If

        displayz.drz_mousepointer(0, 0, 11)

        ' "affiche" fills the first window; majsize then sizes the columns to what was written.
        fill_lines(operat(1))
        majsize(0)

        ' The first window is on show, so there is no earlier window to go to.
        Feuille8.Commande11.Enabled = False
        Feuille8.Commande12.Enabled = False

        displayz.drz_mousepointer(0, 0, 0)

        ' Shows the form again after each return; the loop ends only through testkit or the error
        ' handler.
        While True

            '1030:
            Feuille8.Text = PRINCIPZ.titlefile

            displayz.drz_showmodal(8, 0, 0)

            '1035:
            If PRINCIPZ.testkit(2) Then Exit Sub

            ' From "grille", the form is unloaded and proglink takes over before the next check.
            If PRINCIPZ.origin = "grille" Then
                vbcompat.frm_ausladen(8)
                LIENZ.proglink()
            End If

            If PRINCIPZ.testkit(1) Then Exit Sub
            '1040:

        End While

errorhandle:

        '31000:
        PRINCIPZ.errorplus()

        ' Errors 380 and 32755 offer a retry from the font choice; other errors offer to resume at
        ' the next statement. Both fall through to errordsp when the user declines.
        Select Case Err.Number

            Case 380, 32755

                reponse = PRINCIPZ.showmess(1, ErrorToString() & "." & Space(1) & MESSAGIZ.mess(196, 0), 36, MESSAGIZ.mess(98, 0))

                If reponse = vbYes Then
                    Resume reprise
                End If
                Resume errordsp

            Case Else

                '99000:
                spx = ErrorToString() & PRINCIPZ.msgplus & ". "
                spx = spx & MESSAGIZ.mess(257, 0)

                '99001:
                Select Case PRINCIPZ.showmess(1, spx, 36, MESSAGIZ.mess(98, 0))
                    Case vbYes
                        '99002:
                        Resume Next
                        '99003:
                    Case Else
                        Resume errordsp
                        '99006:
                End Select

                '99010:

        End Select

' Common exit after an error: counts a repeat, sets varquit and calls sortie.
errordsp:

        '99020:
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()

    End Sub

    ''' <summary>
    ''' Removes grid rows from the last one down to row 1, going backward so each index still exists
    ''' when it is reached. On Error Resume Next lets the loop go on past any row the grid will not
    ''' remove, and blank0(1) then empties row 1.
    ''' </summary>
    Public Sub suplines()

        Dim ii As Short

        On Error Resume Next

        displayz.drz_mousepointer(0, 0, 11)

        For ii = Feuille8.Grid1.Rows - 1 To 1 Step -1
            Feuille8.Grid1.RemoveItem(ii)
        Next

        blank0(1)

        Feuille8.Grid1.Refresh()

        displayz.drz_mousepointer(0, 0, 0)

    End Sub

    ''' <summary>
    ''' Writes the column titles in French or English and places them either on labels etiq1–etiq8
    ''' in frame2 or in grid row 0, depending on the status key stus (stat1 &amp; stat2). It also
    ''' records the label lengths used for column widths.
    ''' </summary>
    Public Sub titreco(ByRef stus As String)
        'maj du cadre supérieur (texte + couls)
        Dim cte As Short

        ' Static, so the array keeps its texts between calls; titre(0) is always "" and titre(k)
        ' is the title of grid column k − 1.
        Static titre(9) As String

        titre(0) = ""
        If PRINCIPZ.langue = "F" Then
            titre(1) = "record"
            titre(2) = "  abscisse"
            titre(3) = "  ordonnée"
            titre(4) = "courbe"
            titre(5) = "point"
            titre(7) = "filtre"
            titre(8) = "indicateur"
        Else
            titre(1) = "record"
            titre(2) = "  abscissa"
            titre(3) = "  ordinate"
            titre(4) = "curve"
            titre(5) = "point"
            titre(7) = "filter"
            titre(8) = "indicator"
        End If

        ' The weight title is shown only with weighting on and calvers() equal to 1; otherwise it
        ' is empty.
        If UCase(PRINCIPZ.fiche3.ponderi) = "O" And PRINCIPZ.calvers() = 1 Then
            If PRINCIPZ.langue = "F" Then
                titre(6) = "poids"
            Else
                titre(6) = "weight"
            End If
        Else
            titre(6) = ""
        End If

        ' Keys with s2 or s3 (at least 2000 records, no fixed header row) use the frame labels;
        ' "s0s1" and s1 keys write the titles into fixed row 0. Since stat1 keeps its first value,
        ' a set opened with 500 records ("s0s1") keeps grid titles even after growing to 3000
        ' ("s1s3").
        Select Case stus

            Case "s0s2", "s0s3", "s2s1", "s2s2", "s2s3", "s3s1", "s3s2", "s3s3"

                Feuille8.frame2.Visible = True

                Feuille8.frame2.BackColor = System.Drawing.ColorTranslator.FromOle(15132390)

                Feuille8.etiq1.Text = titre(1)
                Feuille8.etiq2.Text = titre(2)
                Feuille8.etiq3.Text = titre(3)
                Feuille8.etiq4.Text = titre(4)
                Feuille8.etiq5.Text = titre(5)
                Feuille8.etiq6.Text = titre(6)
                Feuille8.etiq7.Text = titre(7)
                Feuille8.etiq8.Text = titre(8)

                ' Label k's length goes to lenetiq(k), and majtitsiz(k − 1, ...) raises a width
                ' tracker.
                For cte = 0 To 7

                    lenetiq(cte + 1) = Len(titre(cte + 1))
                    majtitsiz(cte, titre(cte + 1))

                Next
                Feuille8.etiq1.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 158))
                Feuille8.etiq1.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                ' Labels 1, 4, 5 and 7 get a fixed width of 500 converted by wxi; the weight label
                ' is given width 1 when weighting is off.
                Feuille8.etiq1.Width = vbcompat.wxi(0, 500, 0, "x")
                Feuille8.etiq2.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 168))
                Feuille8.etiq2.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                Feuille8.etiq3.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 178))
                Feuille8.etiq3.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                Feuille8.etiq4.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 188))
                Feuille8.etiq4.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                Feuille8.etiq4.Width = vbcompat.wxi(0, 500, 0, "x")
                Feuille8.etiq5.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 198))
                Feuille8.etiq5.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                Feuille8.etiq5.Width = vbcompat.wxi(0, 500, 0, "x")
                Feuille8.etiq6.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 208))
                Feuille8.etiq6.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                If UCase(PRINCIPZ.fiche3.ponderi) = "O" And PRINCIPZ.calvers() = 1 Then
                    Feuille8.etiq6.Width = vbcompat.wxi(0, 500, 0, "x")
                Else
                    Feuille8.etiq6.Width = vbcompat.wxi(0, 1, 0, "x")
                End If

                Feuille8.etiq7.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 218))
                Feuille8.etiq7.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                Feuille8.etiq7.Width = vbcompat.wxi(0, 500, 0, "x")

                Feuille8.etiq8.ForeColor = System.Drawing.ColorTranslator.FromOle(15132390)
                Feuille8.etiq8.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 228))

                Feuille8.etiq1.Left = 0
                ' Each label starts after the widths of all earlier labels plus 20 units per
                ' earlier label, so label 3 is at width1 + width2 + 40.
                Feuille8.etiq2.Left = Feuille8.etiq1.Width + vbcompat.wxi(0, 20, 0, "x")
                Feuille8.etiq3.Left = Feuille8.etiq1.Width + Feuille8.etiq2.Width + vbcompat.wxi(0, 40, 0, "x")
                Feuille8.etiq4.Left = Feuille8.etiq1.Width + Feuille8.etiq2.Width + Feuille8.etiq3.Width + vbcompat.wxi(0, 60, 0, "x")
                Feuille8.etiq5.Left = Feuille8.etiq1.Width + Feuille8.etiq2.Width + Feuille8.etiq3.Width + Feuille8.etiq4.Width + vbcompat.wxi(0, 80, 0, "x")
                Feuille8.etiq6.Left = Feuille8.etiq1.Width + Feuille8.etiq2.Width + Feuille8.etiq3.Width + Feuille8.etiq4.Width + Feuille8.etiq5.Width + vbcompat.wxi(0, 100, 0, "x")
                Feuille8.etiq7.Left = Feuille8.etiq1.Width + Feuille8.etiq2.Width + Feuille8.etiq3.Width + Feuille8.etiq4.Width + Feuille8.etiq5.Width + Feuille8.etiq6.Width + vbcompat.wxi(0, 120, 0, "x")
                Feuille8.etiq8.Left = Feuille8.etiq1.Width + Feuille8.etiq2.Width + Feuille8.etiq3.Width + Feuille8.etiq4.Width + Feuille8.etiq5.Width + Feuille8.etiq6.Width + Feuille8.etiq7.Width + vbcompat.wxi(0, 140, 0, "x")

            Case "s0s1", "s1s1", "s1s2", "s1s3"

                Feuille8.frame2.Visible = False

                ' Titles go into grid row 0, which gridfix made a fixed row for fewer than 2000
                ' records.
                Feuille8.Grid1.Row = 0
                For cte = 0 To 7

                    Feuille8.Grid1.Col = cte
                    Feuille8.Grid1.Text = titre(cte + 1)
                    majtitsiz(cte, titre(cte + 1))

                    ' Here lenetiq is filled at index cte, and only while still zero.
                    If lenetiq(cte) = 0 Then lenetiq(cte) = Int((Len(titre(cte + 1))) / coefg)

                Next

        End Select

        ' Only the first call changes stat1.
        If stat1 = "s0" Then stat1 = Mid(stus, 3)

        ' With weighting off, column 5 is narrowed to 1, which hides it.
        If UCase(PRINCIPZ.fiche3.ponderi) <> "O" Then Feuille8.Grid1.ColWidth(5) = 1

    End Sub

    ''' <summary>
    ''' Empties columns 0–7 of row nl; it leaves Row at nl and Col at 7.
    ''' </summary>
    Public Sub blank0(ByRef nl As Short)

        Feuille8.Grid1.Row = nl

        Feuille8.Grid1.Col = 0
        Feuille8.Grid1.Text = ""

        Feuille8.Grid1.Col = 1
        Feuille8.Grid1.Text = ""

        Feuille8.Grid1.Col = 2
        Feuille8.Grid1.Text = ""

        Feuille8.Grid1.Col = 3
        Feuille8.Grid1.Text = ""

        Feuille8.Grid1.Col = 4
        Feuille8.Grid1.Text = ""

        Feuille8.Grid1.Col = 5
        Feuille8.Grid1.Text = ""

        Feuille8.Grid1.Col = 6
        Feuille8.Grid1.Text = ""

        Feuille8.Grid1.Col = 7
        Feuille8.Grid1.Text = ""

    End Sub

    ''' <summary>
    ''' Goes back to the first window: tra becomes 0, row 0 is emptied, and "premier" fills records
    ''' 1–1999 into rows 1 onward. The back buttons are then disabled and the forward buttons
    ''' enabled.
    ''' </summary>
    Public Sub c11click()

        Dim a9 As String

        On Error GoTo errordsp

        displayz.drz_mousepointer(0, 0, 11)

        tra = 0

        blank0(0)
        fill_lines(operat(6))

        'maj nav
        Feuille8.Commande11.Enabled = False
        Feuille8.Commande12.Enabled = False
        Feuille8.Commande13.Enabled = True
        Feuille8.Commande14.Enabled = True

        displayz.drz_mousepointer(0, 0, 0)

        majsize(0)
        Exit Sub
errordsp:
        '10502:
        PRINCIPZ.errorplus()
        a9 = ErrorToString() & PRINCIPZ.msgplus & ". "
        a9 = a9 & MESSAGIZ.mess(257, 0)

        Select Case PRINCIPZ.showmess(1, a9, 36, MESSAGIZ.mess(98, 0))
            Case vbYes
                Resume Next
        End Select
        Resume quitter
quitter:
        '10602:
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()

    End Sub

    ''' <summary>
    ''' When the "grille" grid has more than two rows, the user is not asked. Otherwise, if the set
    ''' is marked empty, a Yes (6, vbYes) closes files 2, 3, 4, 5 and 7, deletes them and sets
    ''' exitraz to "o"; No sets it to "n".
    ''' </summary>
    Public Sub checkemptyf()

        On Error GoTo errordsp

        Dim reponse As Short

        If PRINCIPZ.program = "grille" Then

            If Feuille8.Grid1.Rows <= 2 Then
            Else
                Exit Sub
            End If
        End If

        If PRINCIPZ.emptyl = "o" Then

            reponse = PRINCIPZ.showmess(1, MESSAGIZ.mess(729, 0), 36, "confirmation")

            If reponse = 6 Then

                PRINCIPZ.pclose(2)
                PRINCIPZ.pclose(3)
                PRINCIPZ.pclose(4)
                PRINCIPZ.pclose(5)
                PRINCIPZ.pclose(7)
                Kill(PRINCIPZ.fichier2)
                Kill(PRINCIPZ.fichier3)
                Kill(PRINCIPZ.fichier4)
                Kill(PRINCIPZ.fichier5)
                Kill(PRINCIPZ.fichier7)
                PRINCIPZ.exitraz = "o"

            Else

                PRINCIPZ.exitraz = "n"

            End If

        End If

        Exit Sub

errordsp:
        '455:
        If Err.Number = 6 Then
            ' Error 6 is passed over silently; other errors offer resume or quit.
            Resume Next
        End If
        Select Case PRINCIPZ.showmess(1, ErrorToString() & PRINCIPZ.msgplus & ". " & MESSAGIZ.mess(698, 0), 20, MESSAGIZ.mess(98, 0))
            Case vbYes
                '460:
                Resume Next
        End Select
        Resume quitter
quitter:
        '465:
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()

    End Sub

    ''' <summary>
    ''' Shifts header labels 2–8 left by the total width of the columns scrolled out of view, then
    ''' hides any label that has no room left. a = 1 is the scroll call, which returns early when
    ''' nothing is scrolled and no shift is pending.
    ''' </summary>
    Public Sub majleft(ByRef a As Short)

        ' Static, so the last offset survives between calls; the early return uses it to see that
        ' a previous call left no shift.
        Static gte As Short

        If a = 1 Then
            If Feuille8.Grid1.LeftCol = 1 And gte = 0 Then
                Exit Sub
            End If
        End If

        Dim ii As Short, led As Short

        ' gte is the sum of the converted widths of columns 1..LeftCol−1: with LeftCol = 3 it is
        ' the width of column 1 plus column 2.
        If Feuille8.Grid1.LeftCol > 1 Then
            gte = 0
            For ii = Feuille8.Grid1.LeftCol - 1 To 1 Step -1
                gte = gte + vbcompat.wxi(0, Feuille8.Grid1.ColWidth(ii), 0, "")
            Next ii
        Else
            gte = 0
        End If

        ' led is column 0's width; each shifted position is passed with it to maxumi, because
        ' column 0 stays fixed on screen.
        led = vbcompat.wxi(0, Feuille8.Grid1.ColWidth(0), 0, "")

        ' colleft is changed in place, so these positions are valid only once majsize has rebuilt
        ' them.
        colleft(2) = CENTERZ.maxumi(led, colleft(2) - gte)
        colleft(3) = CENTERZ.maxumi(led, colleft(3) - gte)
        colleft(4) = CENTERZ.maxumi(led, colleft(4) - gte)
        colleft(5) = CENTERZ.maxumi(led, colleft(5) - gte)
        colleft(6) = CENTERZ.maxumi(led, colleft(6) - gte)
        colleft(7) = CENTERZ.maxumi(led, colleft(7) - gte)
        colleft(8) = CENTERZ.maxumi(led, colleft(8) - gte)

        ' All labels start visible; label 8 has no next label to compare with, so it stays
        ' visible.
        For ii = 2 To 8
            colvis(ii) = 1
        Next ii

        ' When two neighbors end up at the same left edge, the first one is hidden.
        For ii = 2 To 7
            If colleft(ii + 1) <= colleft(ii) Then
                colvis(ii) = 0
            End If
        Next ii

        Feuille8.etiq2.Left = colleft(2)
        Feuille8.etiq2.Visible = colvis(2)

        Feuille8.etiq3.Left = colleft(3)
        Feuille8.etiq3.Visible = colvis(3)

        Feuille8.etiq4.Left = colleft(4)
        Feuille8.etiq4.Visible = colvis(4)

        Feuille8.etiq5.Left = colleft(5)
        Feuille8.etiq5.Visible = colvis(5)

        Feuille8.etiq6.Left = colleft(6)
        Feuille8.etiq6.Visible = colvis(6)

        Feuille8.etiq7.Left = colleft(7)
        Feuille8.etiq7.Visible = colvis(7)

        Feuille8.etiq8.Left = colleft(8)
        Feuille8.etiq8.Visible = colvis(8)

    End Sub

    ''' <summary>
    ''' Resets the four width trackers before a non-criteria fill, so majsize sizes the columns to
    ''' the new rows only.
    ''' </summary>
    Public Sub majvar()

        PRINCIPZ.maxcabs = 0
        PRINCIPZ.maxordo = 0
        PRINCIPZ.maxpnt = 0
        PRINCIPZ.maxcrb = 0

    End Sub

    ''' <summary>
    ''' Below 2000 records, row 0 is a fixed title row and data start at row 1 (iswdata "n"); from
    ''' 2000 on, there is no fixed row, so a full window of 2000 fits (iswdata "o").
    ''' </summary>
    Public Sub gridfix()

        If PRINCIPZ.numrec < 2000 Then
            Feuille8.Grid1.FixedRows = 1
            iswdata = "n"
        Else
            Feuille8.Grid1.FixedRows = 0
            iswdata = "o"
        End If

        ' Column 0, the record number, always stays fixed.
        Feuille8.Grid1.FixedCols = 1

    End Sub

    ''' <summary>
    ''' Row count is the record count plus a title row, capped at 2000 and at least 2. Examples: 150
    ''' gives 151, 0 gives 2, 1999 gives 2000, 5000 gives 2000. Under criteria, jv1 is counted
    ''' instead of numrec.
    ''' </summary>
    Public Sub gridrows()
        Dim gte As Integer

        If applycrit = "o" Then
            gte = jv1
        Else
            gte = PRINCIPZ.numrec
        End If

        If gte >= 2000 Then
            Feuille8.Grid1.Rows = 2000
        Else
            If gte > 0 Then
                Feuille8.Grid1.Rows = gte + 1
            Else
                Feuille8.Grid1.Rows = 2
            End If
        End If

    End Sub

    Public Sub actnav(ByRef nu1 As Integer)
        Dim gte As Integer

        ' With a title row, one extra row is counted, so nu1 = 2000 gives 2001 and turns
        ' navigation on, while the same count without a title row gives 2000 and turns it off.
        If iswdata = "n" Then
            gte = nu1 + 1
        Else
            gte = nu1
        End If

        ' Under criteria only the forward buttons are enabled; otherwise enactnav decides from tra
        ' and tramax.
        If gte > 2000 Then
            If applycrit = "o" Then
                Feuille8.Commande11.Enabled = False
                Feuille8.Commande12.Enabled = False
                Feuille8.Commande13.Enabled = True
                Feuille8.Commande14.Enabled = True
            Else
                enactnav()
            End If
        Else
            disactnav()
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid for one operation. Each plain case sets s (first record), g2 (last record)
    ''' and s1 (first grid row: 1 below a title row, 0 with none). The loop at the end then calls
    ''' gridrowcol for s..g2. The "crit" cases run critrowcol themselves, and the final loop is
    ''' skipped when applycrit is "o".
    ''' </summary>
    Public Sub fill_lines(ByRef operatio As String)

        Dim g As Integer, s As Integer, s1 As Integer, g2 As Integer
        Dim jrow As Integer

        Select Case operatio

            ' From 2000 records on, records 1–2000 go in from row 0; otherwise records 1..numrec
            ' go in below the title row. "restaure" and "free0" do the same.
            Case "affiche"

                If PRINCIPZ.numrec >= 2000 Then
                    g2 = 2000
                    s1 = 0
                Else
                    s1 = 1
                    g2 = PRINCIPZ.numrec
                End If

                numreca = g2
                s = 1

            ' Records 1–1999 below the title row.
            Case "premier"
                s = 1
                g2 = 1999
                s1 = 1

            ' The last 2000 records from row 0: with numrec 4500, that is records 2501–4500.
            Case "dernier"
                g2 = PRINCIPZ.numrec
                s = PRINCIPZ.numrec - 1999
                s1 = 0

            ' Window tra begins at record tra*2000. Example: tra 2, numrec 4500 gives 4000..5999,
            ' so the rows are first cleared and g2 is cut to 4500, which shows 501 records.
            Case "suivant"
                s = (tra) * 2000
                g2 = s + 1999
                If g2 > PRINCIPZ.numrec Then
                    suplines()
                    g2 = PRINCIPZ.numrec
                End If
                s1 = 0

            ' For tra ≥ 1 this is the same range as "suivant"; at tra 0, row 0 is emptied and
            ' records 1–1999 go in below it.
            Case "precedt"

                If tra >= 1 Then
                    g2 = 1999 + (tra) * 2000
                Else
                    g2 = 1999
                End If

                If tra = 0 Then
                    blank0(0)
                    s = 1
                    s1 = 1
                Else
                    s = (tra) * 2000
                    s1 = 0
                End If

            ' Resumes matching from jmin(strok − 1), the record where the previous 2000-match
            ' window ended, with rows from 0 again; a zero entry means there is no recorded start,
            ' and nothing is filled.
            Case "crit suiv"

                PRINCIPZ.jv2 = 0

                ' jmin(strok − 1) − 1 is passed as the skip bound, so critrowcol reads every
                ' record from the start onward.
                If jmin(PRINCIPZ.strok - 1) = 0 Then
                    Exit Sub
                End If

                For g = jmin(PRINCIPZ.strok - 1) To PRINCIPZ.numrec
                    critrowcol(g, jmin(PRINCIPZ.strok - 1) - 1, mycrit)

                    If PRINCIPZ.jv2 >= 2000 Then
                        Exit For
                    End If
                Next

            ' Same as "crit suiv", but a zero start falls back to record 1.
            Case "crit prec"
                PRINCIPZ.jv2 = 0

                If jmin(PRINCIPZ.strok - 1) = 0 Then
                    s = 1
                    g2 = PRINCIPZ.numrec
                Else
                    s = jmin(PRINCIPZ.strok - 1)
                    g2 = PRINCIPZ.numrec
                End If
                For g = s To g2
                    critrowcol(g, s - 1, mycrit)

                    If PRINCIPZ.jv2 >= 2000 Then Exit For
                Next

            ' Matches from record 1 until 2000 rows are filled; sel2000 is set when the known
            ' match count jv1 reaches 2000.
            Case "crit app"

                If jv1 >= 2000 Then
                    PRINCIPZ.sel2000 = "o"
                End If

                PRINCIPZ.jv2 = 0

                For g = 1 To PRINCIPZ.numrec
                    critrowcol(g, 0, mycrit)

                    If PRINCIPZ.jv2 >= 2000 Then
                        Exit For
                    End If
                Next

            ' Starts from the second-to-last entry of jmin, the start of the last window evalcrit
            ' recorded.
            Case "crit der"

                PRINCIPZ.jv2 = 0
                For g = jmin(UBound(jmin) - 1) To PRINCIPZ.numrec

                    critrowcol(g, jmin(UBound(jmin) - 1) - 1, mycrit)

                    If PRINCIPZ.jv2 >= 2000 Then Exit For
                Next

            ' Starts from jmin(strok) for the window the slider chose, or from record 1 when that
            ' entry is zero.
            Case "crit sldchg"

                s = 0

                s = jmin(PRINCIPZ.strok)

                PRINCIPZ.jv2 = 0

                If s = 0 Then s = 1

                g2 = PRINCIPZ.numrec

                For g = s To g2

                    critrowcol(g, s - 1, mycrit)

                    If PRINCIPZ.jv2 >= 2000 Then Exit For

                Next

            Case "restaure"
                If PRINCIPZ.numrec >= 2000 Then

                    g2 = 2000
                    s1 = 0

                Else

                    s1 = 1
                    g2 = PRINCIPZ.numrec

                End If

                numreca = g2
                s = 1

            Case "free0"

                If PRINCIPZ.numrec >= 2000 Then
                    g2 = 2000
                    s1 = 0
                Else
                    s1 = 1
                    g2 = PRINCIPZ.numrec
                End If

                s = 1
                numreca = g2

            ' The slider position picks the end of a 2000-record window. Example: numrec 10000 at
            ' value 3 of 5 gives g2 6000 and s 4001; a start below 1 is moved to 1 with g2 at
            ' 2000, or at numrec if fewer.
            Case "sldchange"
                g2 = Int(PRINCIPZ.numrec * (Feuille8.slider1.Value / Feuille8.slider1.Maximum))
                s = g2 - 1999
                If s < 1 Then
                    s = 1
                    If PRINCIPZ.numrec < 2000 Then g2 = PRINCIPZ.numrec Else g2 = 2000
                End If
                sldcons()

                s1 = 0

            Case "ajout"

            Case "suppres"

        End Select

        ' Rows from 0 mean no title row, which the other routines read through iswdata.
        If s1 = 0 Then
            iswdata = "o"
        Else
            iswdata = "n"
        End If

        ' gridrowcol advances jrow itself; testkit(1) can stop the fill between records.
        If applycrit <> "o" Then
            majvar()

            jrow = s1
            For g = s To g2
                gridrowcol(g, jrow)
                If PRINCIPZ.testkit(1) Then
                    Exit Sub
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Must run before fill_lines: the callers pass operat(1) at first display, operat(6) for the
    ''' first window, operat(9) to apply criteria, and operat(11) for free0.
    ''' </summary>
    Public Sub initoper()

        ReDim operat(14)
        operat(1) = "affiche"
        operat(2) = "suppres"
        operat(3) = "suivant"
        operat(4) = "precedt"
        operat(5) = "dernier"
        operat(6) = "premier"
        operat(7) = "crit suiv"
        operat(8) = "crit prec"
        operat(9) = "crit app"
        operat(10) = "restaure"
        operat(11) = "free0"
        operat(12) = "sldchange"
        operat(13) = "crit sldchg"
        operat(14) = "crit der"

    End Sub

    Public Sub nevercalled()

        Dim g As Integer

        If g < 2000 Then
            tra = 0

            Feuille8.Grid1.Row = 0
            Feuille8.Grid1.Col = 0

            Dim mm As String = Feuille8.Grid1.Text

            If applycrit <> "o" And mm <> "" Then
                free0()
            End If

        Else
            If g > 2000 Then
                If PRINCIPZ.msg748 <> "o" Then
                    Dim taph As Short = PRINCIPZ.showmess(0, MESSAGIZ.mess(748, 0) & vbCr & "(" & MESSAGIZ.mess(455, 0) & g & ")", 64, MESSAGIZ.mess(37, 0))
                    PRINCIPZ.msg748 = "o"
                End If
            Else
                c11click()
            End If

            Feuille8.Grid1.Row = 0
            Feuille8.Grid1.Col = 0

            If Feuille8.Grid1.Text <> "" Then

                blank0(0)

            End If

            tra = 0
            tramax = Int((g) / 2000)

        End If

    End Sub

    ''' <summary>
    ''' tramax = Int(nu/2000) above 2000, else 0; 4500 gives 2, while 4000 also gives 2, with a last
    ''' window starting at record 4000.
    ''' </summary>
    Public Sub majtra(ByRef nu As Integer)

        If nu <= 2000 Then
            tramax = 0
        Else
            tramax = Int((nu) / 2000)
        End If

        ' The slider is disabled below 10 windows.
        If tramax < 10 Then Feuille8.slider1.Enabled = False

    End Sub

    ''' <summary>
    ''' The slider runs 1..tramax+1, one step per window, in both modes. It is shown and enabled
    ''' only above 10; at 10 or fewer it is shown but disabled under criteria, and hidden otherwise.
    ''' </summary>
    Public Sub majslidval()

        If applycrit = "o" Then

            Feuille8.slider_minimum = 1

            Feuille8.slider_maximum = tramax + 1

        Else
            Feuille8.slider_minimum = 1

            Feuille8.slider_maximum = tramax + 1
        End If

        If tramax > 10 Then
            Feuille8.slider_visible = True
            Feuille8.slider_enabled = True
        Else
            If applycrit = "o" Then
                Feuille8.slider_visible = True
            Else
                Feuille8.slider_visible = False
            End If
            Feuille8.slider_enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rounds numreca0 to the nearest multiple of 2000, rounding up at exactly 1000 over, and sets
    ''' numreca1 to the end of that window. Example: 4999 (remainder 999) gives 4000–5999; 5000
    ''' (remainder 1000) gives 6000–7999.
    ''' </summary>
    Public Sub sldcons()
        Dim qx0, diff As Integer

        qx0 = numreca0 Mod 2000

        diff = 2000 - qx0

        If qx0 < 1000 Then
            numreca0 = numreca0 - qx0
        Else
            numreca0 = numreca0 + diff
        End If

        numreca1 = numreca0 + 1999

    End Sub

    ''' <summary>
    ''' Moves to the first window and the first criteria window, and marks the move as made by code
    ''' through cmajtra.
    ''' </summary>
    Public Sub minslider()
        tra = 0
        cmajtra = "o"
        PRINCIPZ.strok = 1
        Feuille8.slider1.Value = Feuille8.slider1.Minimum
    End Sub

    ''' <summary>
    ''' Moves to the last window and to criteria window maxstrok.
    ''' </summary>
    Public Sub maxslider()
        tra = tramax
        cmajtra = "o"
        PRINCIPZ.strok = maxstrok
        Feuille8.slider1.Value = Feuille8.slider1.Maximum
    End Sub

    ''' <summary>
    ''' Applies criteria: clears the grid, sizes it for jv1 matches, fills it with the first 2000
    ''' matches ("crit app"), resizes the columns and clears cmajtra.
    ''' </summary>
    Public Sub c16click()

        suplines()

        adaptgrid(jv1)

        displayz.drz_mousepointer(0, 0, 11)

        fill_lines(operat(9))

        displayz.drz_mousepointer(0, 0, 0)

        majsize(0)

        cmajtra = "n"

    End Sub

    ''' <summary>
    ''' Runs the criteria over every record once to find where each window of 2000 matches ends.
    ''' Each time jv2 reaches 2000, the record index goes into jmin(strok), jmin grows by one slot,
    ''' and counting restarts. critrowcol writes each match into the grid along the way, so rows are
    ''' overwritten window after window. The time taken is shown in Text3.
    ''' </summary>
    Public Sub evalcrit()
        Dim g2 As Integer
        Dim gd2 As Double, duree As Double
        Dim beg As Integer, ff As Integer, micr As Integer, cp As Integer
        Dim mytext As String, mess As String

        ' jmin(1) starts at 0; each new slot added by ReDim Preserve is also 0, so the skip bound
        ' passed to critrowcol during the scan is always 0.
        ReDim jmin(1)

        PRINCIPZ.jv2 = 0

        jmin(1) = 0
        PRINCIPZ.strok = 1

        ' When qph2 returns non-zero, the timing comes from qpc2; otherwise it comes from the
        ' GetTickCount difference in milliseconds divided by 1000.
        beg = DECLIZ.qph2()

        micr = DECLIZ.GetTickCount()
        If beg <> 0 Then gd2 = DECLIZ.qpc2(0)

        For g2 = 1 To PRINCIPZ.numrec

            critrowcol(g2, jmin(PRINCIPZ.strok), mycrit)

            ' Example: with 4500 matches, jmin(1) holds the record of the 2000th match and jmin(2)
            ' that of the 4000th; strok ends at 3, so maxstrok is 2.
            If PRINCIPZ.jv2 >= 2000 Then
                jmin(PRINCIPZ.strok) = g2

                PRINCIPZ.strok = PRINCIPZ.strok + 1
                ReDim Preserve jmin(PRINCIPZ.strok)

                PRINCIPZ.jv2 = 0

            End If

        Next

        maxstrok = PRINCIPZ.strok - 1

        ff = DECLIZ.GetTickCount()
        If beg <> 0 Then duree = DECLIZ.qpc2(1)

        ' Message 1098 is added to the text only when the tick count was used.
        If beg = 0 Then
            cp = ff - micr
        End If

        If beg = 0 Then
            mytext = VB6.Format(cp / 1000, "#.###")
        Else
            mytext = VB6.Format(duree, "#.#####")
        End If

        If beg = 0 Then
            mess = MESSAGIZ.mess(1098, 0)
        Else
            mess = ""
        End If

        Feuille8.Text3.Text = MESSAGIZ.mess(1097, 0) & " en/in " + mytext + " s. (" + mess + ")"

        ' Leaves strok at the first window for the navigation that follows.
        PRINCIPZ.strok = 1

    End Sub

    ''' <summary>
    ''' Frame1's background marks criteria mode: col1 when applycrit is "o", a fixed value
    ''' otherwise.
    ''' </summary>
    Public Sub applycol()
        Dim col1 As Integer = 16711680
        Dim fav As Integer

        If applycrit = "o" Then
            fav = col1
        Else
            fav = -2147483633
        End If
        Feuille8.Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(fav)
    End Sub

    ''' <summary>
    ''' Steps tra and strok by va and moves the slider by the same amount. cmd sits in the slider's
    ''' Tag only while Value changes, so code reacting to that change can tell which command moved
    ''' it.
    ''' </summary>
    Public Sub majslider(ByRef va As Short, ByRef cmd As Short)

        tra = tra + va
        cmajtra = "o"
        PRINCIPZ.strok = PRINCIPZ.strok + va

        Feuille8.slider1.Tag = CStr(cmd)

        Feuille8.slider1.Value = Feuille8.slider1.Value + va

        Feuille8.slider1.Tag = ""

    End Sub

    ''' <summary>
    ''' Returns Int32.MaxValue − inu + snu; for example snu 5 and inu 10 give Int32.MaxValue − 5.
    ''' </summary>
    Public Function operm(ByRef snu As Integer, ByRef inu As Integer) As Integer
        Dim val1 As Integer

        val1 = Int32.MaxValue - inu
        operm = val1 + snu
    End Function

    ''' <summary>
    ''' In criteria mode only Commande17 is usable; outside it, Commande1, Commande2 and coche1 are
    ''' usable instead.
    ''' </summary>
    Public Sub aplcritbtn()

        If applycrit = "o" Then
            Feuille8.Commande17.Enabled = True

            Feuille8.Commande1.Enabled = False
            Feuille8.Commande2.Enabled = False
            Feuille8.coche1.Enabled = False
        Else

            Feuille8.Commande17.Enabled = False

            Feuille8.Commande1.Enabled = True
            Feuille8.Commande2.Enabled = True

            Feuille8.coche1.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Raises one width tracker to the text length divided by coefg: i = 2 gives maxcabs, 3
    ''' maxordo, 4 maxcrb, 5 maxpnt, and other values do nothing. A 10-character text gives
    ''' Int(11.1) = 11.
    ''' </summary>
    Public Sub majtitsiz(ByRef i As Short, ByRef txt As String)

        Select Case i

            Case 2
                If Len(txt) / coefg > PRINCIPZ.maxcabs Then PRINCIPZ.maxcabs = Int(Len(txt) / coefg)

            Case 3
                If Len(txt) / coefg > PRINCIPZ.maxordo Then PRINCIPZ.maxordo = Int(Len(txt) / coefg)

            Case 4
                If Len(txt) / coefg > PRINCIPZ.maxcrb Then PRINCIPZ.maxcrb = Int(Len(txt) / coefg)

            Case 5
                If Len(txt) / coefg > PRINCIPZ.maxpnt Then PRINCIPZ.maxpnt = Int(Len(txt) / coefg)

        End Select

    End Sub

    ''' <summary>
    ''' Lets the user enter new points one at a time, either as a new curve or as more points on the
    ''' last curve. Each point is written to file 1 and shown in the grid. After the loop, the
    ''' records are moved when a new curve grew the header, and the weights, comment records and
    ''' records of file 5 are written again behind the points.
    ''' </summary>
    Public Sub addpnts()

        Dim discont As Short
        Dim km As Integer
        Dim nbsuite As Short, motydep As Short
        Dim yymw2 As Short, ouvre As Short, icls As Short
        Dim absc As String, coose As String, nouvcorb As String, extracmd1 As String, ordo As String
        Dim orgi As String = ""
        Dim nomi As String
        Dim orgi2 As String = ""
        Dim repinfo As Short, s1 As Short, iDombien As Short, dd As Short
        Dim nurec As Integer, y1 As Integer, yy1 As Integer, yycom As Integer, t26 As Integer, kr As Integer
        Dim i22 As Short, i23 As Short

        PRINCIPZ.program = "grill_addpnt"

        PRINCIPZ.pclose(1)

        ' findsa runs only when majfile is "o"; a result of "op1" skips the whole entry and only
        ' sets varquit.
        If majfile = "o" Then PRINCIPZ.findsa()

        If PRINCIPZ.resfsa = "op1" Then
            PRINCIPZ.varquit = "O"
        Else

            ' pocom is the record length that popena uses for file 4.
            If PRINCIPZ.xcom = "1" Then
                PRINCIPZ.pocom = Len(PRINCIPZ.fiche6)
            Else
                PRINCIPZ.pocom = Len(PRINCIPZ.fiche4)
            End If

            ouvre = PRINCIPZ.popena(0, "111111", PRINCIPZ.pocom)
            If PRINCIPZ.testkit(4) Then Exit Sub

            icls = 0

            ' Only the first entry in a session reads the header and asks for confirmation; a
            ' refusal goes to the exit that redisplays the form.
            If PRINCIPZ.repaj = 0 Then
                FileGet(3, PRINCIPZ.fiche3, 1)
                PRINCIPZ.nbc = PRINCIPZ.fiche3.nbci

                ReDim PRINCIPZ.nop(PRINCIPZ.nbc)

                If PRINCIPZ.showmess(1, MESSAGIZ.mess(2, 0), 33, "message") <> vbOK Then GoTo 18140
            End If

            Feuille8.Commande2.Enabled = False
            Feuille8.Commande5.Enabled = False
            Feuille8.Commande6.Enabled = False
            Feuille8.Commande7.Enabled = False

            Feuille8.Text3.Text = MESSAGIZ.mess(1022, 0)
            ' numrec becomes the index of the first new record; later passes of the loop add one
            ' each.
            PRINCIPZ.numrec = PRINCIPZ.numrec + 1

            yymw2 = 0
            nouvcorb = "n"

            ' One pass per point; the loop ends through the final Exit While once the points
            ' requested are used up.
            While True

                Feuille8.Commande10.Enabled = True

                ' km keeps Text4's original color once, for restoring after entry.
                If km = 0 Then
                    If System.Drawing.ColorTranslator.ToOle(Feuille8.Text4.BackColor) <> 15724527 Then
                        km = System.Drawing.ColorTranslator.ToOle(Feuille8.Text4.BackColor)
                    Else
                        km = 15724527
                    End If
                End If

                Feuille8.Text4.BackColor = System.Drawing.ColorTranslator.FromOle(65535)
                Feuille8.Text5.BackColor = System.Drawing.ColorTranslator.FromOle(65535)
                Feuille8.Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(32768)

                If yymw2 = 0 Then yymw2 = 1

                ' coose adds "/total" to the prompt once discont is non-zero.
                If discont = 0 Then
                    coose = ""
                Else
                    coose = "/" & discont + 1
                End If

                If PRINCIPZ.testkit(3) Then Exit Sub

                Feuille8.Text4.Text = MESSAGIZ.mess(95, 0) & Space(2) & yymw2 & coose

                extracmd1 = "o"
                Feuille8.Hide()
                t5focus = 1
                ' The value is collected by showing Feuille8 modally and reading PRINCIPZ.gridval
                ' afterward; the form is first hidden, with t5focus at 1.
                displayz.drz_showmodal(8, 0, 0)
                If PRINCIPZ.testkit(2) Then Exit Sub

                absc = PRINCIPZ.gridval

                If absc = "" Then
                    Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(4, 0), 49, MESSAGIZ.mess(99, 0))
                        Case vbOK
                            Continue While
                        Case Else
                            PRINCIPZ.repet = PRINCIPZ.repet + 1
                            Exit Sub
                    End Select
                End If

                ' A non-numeric abscissa offers re-entry (Yes); any other answer ends entry
                ' through the redisplay exit.
                If PRINCIPZ.isi13numerik(absc) = False Then
                    Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(8, 0), 36, MESSAGIZ.mess(98, 0))
                        Case vbYes
                            Continue While
                        Case Else
                            GoTo 18140
                    End Select
                End If

                ' The ordinate prompt repeats on its own, so a bad ordinate does not ask for the
                ' abscissa again.
                Do
                    If PRINCIPZ.testkit(3) Then Exit Sub

                    extracmd1 = "n"

                    Feuille8.Text4.Text = MESSAGIZ.mess(5, 0) & Space(2) & yymw2 & coose

                    displayz.drz_showmodal(8, 0, 0)

                    If PRINCIPZ.testkit(2) Then Exit Sub
                    ordo = PRINCIPZ.gridval

                    If ordo = "" Then
                        Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(4, 0), 49, MESSAGIZ.mess(99, 0))
                            Case vbOK
                                Continue Do
                            Case Else
                                PRINCIPZ.repet = PRINCIPZ.repet + 1
                                Exit Sub
                        End Select
                    End If

                    If PRINCIPZ.isi13numerik(ordo) = False Then
                        Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(8, 0), 36, MESSAGIZ.mess(98, 0))
                            Case vbYes
                                Continue Do
                            Case Else
                                GoTo 18140
                        End Select
                    End If

                    Exit Do
                Loop

                Feuille8.Commande10.Enabled = False

                ' icls is 0 only for the first point, which is where the curve choice and the
                ' point count are asked.
                If icls = 0 Then
                    ' The files are opened again only when FreeFile returns 1.
                    If FreeFile() = 1 Then
                        ouvre = PRINCIPZ.popena(0, "111000", 0)
                        If PRINCIPZ.testkit(4) Then Exit Sub
                    End If

                    ' With no curves yet, the title, the first curve name and the weighting choice
                    ' are asked; otherwise the user picks a new curve or continues the last one
                    ' (18290).
                    If PRINCIPZ.nbc = 0 Then

                        PRINCIPZ.titre = MESSAGIZ.dinputbox(MESSAGIZ.mess(133, 0), MESSAGIZ.mess(426, 0), MESSAGIZ.mess(120, 0), 0, 0)
                        If PRINCIPZ.testkit(3) Then Exit Sub

                        PRINCIPZ.fiche3.titri = PRINCIPZ.titre
                        nomi = MESSAGIZ.dinputbox(MESSAGIZ.mess(288, 0), MESSAGIZ.mess(426, 0), MESSAGIZ.mess(671, 0), 0, 0)
                        If PRINCIPZ.testkit(3) Then Exit Sub

                        PRINCIPZ.fiche2.nomi = nomi

                        s1 = PRINCIPZ.showmess(1, MESSAGIZ.mess(137, 0), 36, MESSAGIZ.mess(426, 0))
                        If s1 = vbYes Then PRINCIPZ.fiche3.ponderi = "O"

                        PRINCIPZ.fiche2.npndi = 0
                        ' gpond sets fiche2.pondi from the weighting choice just made.
                        gpond()

                        If PRINCIPZ.testkit(1) Then GoTo 18140

                    Else
                        If PRINCIPZ.showmess(1, MESSAGIZ.mess(6, 0), 292, MESSAGIZ.mess(37, 0)) <> vbYes Then GoTo 18290

                        nouvcorb = "o"

                        nomi = MESSAGIZ.dinputbox(MESSAGIZ.mess(288, 0), MESSAGIZ.mess(426, 0), MESSAGIZ.mess(671, 0), 0, 0)
                        If PRINCIPZ.testkit(3) Then Exit Sub

                        PRINCIPZ.fiche2.nomi = nomi
                        PRINCIPZ.fiche2.npndi = 0
                        gpond()

                        If PRINCIPZ.testkit(1) Then GoTo 18140
                    End If

                    ' A new curve gets its slot in nop, npnd and npndc, starts at point 1, and the
                    ' new curve count is saved to the header at once.
                    PRINCIPZ.nbc = PRINCIPZ.nbc + 1
                    ReDim Preserve PRINCIPZ.nop(PRINCIPZ.nbc)
                    ReDim Preserve PRINCIPZ.npnd(PRINCIPZ.nbc)
                    ReDim Preserve PRINCIPZ.npndc(PRINCIPZ.nbc)

                    PRINCIPZ.nop(PRINCIPZ.nbc) = 1
                    nurec = PRINCIPZ.nop(PRINCIPZ.nbc)
                    iDombien = PRINCIPZ.nbc

                    PRINCIPZ.fiche3.nbci = PRINCIPZ.nbc
                    FilePut(3, PRINCIPZ.fiche3, 1)

                    DECLIZ.ef_update(3, -1)

                    ' orgi is the number of points to add after the one already typed, and it must
                    ' be at least 1: "0" shows message 864 and asks again, other values below 1
                    ' offer a retry.
                    Do
                        orgi = MESSAGIZ.dinputbox(MESSAGIZ.mess(7, 0) & PRINCIPZ.nbc, MESSAGIZ.mess(100, 0), "1", 0, 0)

                        If PRINCIPZ.testkit(3) Then Exit Sub

                        If orgi = "" Then
                            Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(101, 0), 36, MESSAGIZ.mess(98, 0))
                                Case vbYes
                                    Continue Do
                                Case Else
                                    PRINCIPZ.repet = PRINCIPZ.repet + 1
                                    Exit Sub
                            End Select
                        End If

                        If PRINCIPZ.isi13numerik(orgi) = False Then
                            If PRINCIPZ.showmess(1, MESSAGIZ.mess(8, 0), 36, MESSAGIZ.mess(98, 0)) = vbNo Then
                                PRINCIPZ.repet = PRINCIPZ.repet + 1
                                Exit Sub
                            End If
                        Else
                            If CSng(orgi) >= 1 Then Exit Do

                            If orgi <> "0" Then
                                If PRINCIPZ.showmess(1, MESSAGIZ.mess(9, 0), 36, MESSAGIZ.mess(98, 0)) = vbNo Then
                                    PRINCIPZ.repet = PRINCIPZ.repet + 1
                                    Exit Sub
                                End If
                            Else
                                repinfo = PRINCIPZ.showmess(0, MESSAGIZ.mess(864, 0), 64, MESSAGIZ.mess(98, 0))
                            End If
                        End If
                    Loop

                    ' With orgi 3 the loop takes four points in all: the one already typed and
                    ' three more. A new curve therefore always has at least two points.
                    motydep = CShort(orgi)
                    GoTo 18330

18290:
                    ' courbe existante : maj nop
                    FileGet(2, PRINCIPZ.fiche2, PRINCIPZ.nbc)

                    ' The last curve's stored point count goes up by one for the point just typed.
                    PRINCIPZ.nop(PRINCIPZ.nbc) = PRINCIPZ.fiche2.nopi
                    PRINCIPZ.nop(PRINCIPZ.nbc) = PRINCIPZ.nop(PRINCIPZ.nbc) + 1

                    Do
                        orgi2 = MESSAGIZ.dinputbox(MESSAGIZ.mess(7, 0) & PRINCIPZ.nbc, MESSAGIZ.mess(10, 0), "0", 0, 0)

                        If PRINCIPZ.testkit(3) Then Exit Sub

                        If orgi2 = "" Then
                            Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(101, 0), 36, MESSAGIZ.mess(98, 0))
                                Case vbYes
                                    Continue Do
                                Case Else
                                    PRINCIPZ.repet = PRINCIPZ.repet + 1
                                    Exit Sub
                            End Select
                        End If

                        If PRINCIPZ.isi13numerik(orgi2) = False Then
                            If PRINCIPZ.showmess(1, MESSAGIZ.mess(8, 0), 36, MESSAGIZ.mess(98, 0)) = vbNo Then
                                PRINCIPZ.repet = PRINCIPZ.repet + 1
                                Exit Sub
                            End If
                        Else
                            ' For an existing curve, "0" is accepted (just this point) as well as
                            ' any value of at least 1.
                            If Not (CSng(orgi2) < 1 And orgi2 <> "0") Then Exit Do

                            If PRINCIPZ.showmess(1, MESSAGIZ.mess(9, 0), 36, MESSAGIZ.mess(98, 0)) = vbNo Then
                                PRINCIPZ.repet = PRINCIPZ.repet + 1
                                Exit Sub
                            End If
                        End If
                    Loop

                    nbsuite = CShort(orgi2)
                    nurec = PRINCIPZ.nop(PRINCIPZ.nbc)
                    iDombien = PRINCIPZ.nbc
18330:
                Else
                    ' Points after the first each take the next record index and the next point
                    ' number on the curve.
                    PRINCIPZ.numrec = PRINCIPZ.numrec + 1
                    PRINCIPZ.nop(PRINCIPZ.nbc) = PRINCIPZ.nop(PRINCIPZ.nbc) + 1
                    nurec = PRINCIPZ.nop(PRINCIPZ.nbc)
                    iDombien = PRINCIPZ.nbc
                End If

                Feuille8.Text3.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 255))
                Feuille8.Text3.Text = ""

                ' The curve's point count is saved before the point itself is written.
                PRINCIPZ.fiche2.nopi = PRINCIPZ.nop(PRINCIPZ.nbc)
                FilePut(2, PRINCIPZ.fiche2, PRINCIPZ.nbc)
                DECLIZ.ef_update(2, -1)

                PRINCIPZ.fiche.absc = CDbl(absc)
                ' The minimum and maximum abscissa and ordinate grow to include the new point.
                If IsNothing(PRINCIPZ.mindat) Then
                    PRINCIPZ.mindat = Val(absc)
                Else
                    If Val(absc) < PRINCIPZ.mindat Then PRINCIPZ.mindat = Val(absc)
                End If

                If IsNothing(PRINCIPZ.maxdat) Then
                    PRINCIPZ.maxdat = Val(absc)
                Else
                    If Val(absc) > PRINCIPZ.maxdat Then PRINCIPZ.maxdat = Val(absc)
                End If

                PRINCIPZ.fiche.ordo = CDbl(ordo)
                If IsNothing(PRINCIPZ.minord) Then
                    PRINCIPZ.minord = Val(ordo)
                Else
                    If Val(ordo) < PRINCIPZ.minord Then PRINCIPZ.minord = Val(ordo)
                End If

                If IsNothing(PRINCIPZ.maxord) Then
                    PRINCIPZ.maxord = Val(ordo)
                Else
                    If Val(ordo) > PRINCIPZ.maxord Then PRINCIPZ.maxord = Val(ordo)
                End If

                PRINCIPZ.fiche.ordcorb = PRINCIPZ.nbc

                PRINCIPZ.fiche.ordpnt = PRINCIPZ.nop(PRINCIPZ.nbc)

                ' The record goes to the position that calcnumpos1 gives for the current curve
                ' count and index numrec; nopi2 and rajou count the points written.
                y1 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, PRINCIPZ.numrec)

                FilePut(1, PRINCIPZ.fiche, y1)

                PRINCIPZ.nopi2 = PRINCIPZ.nopi2 + 1
                PRINCIPZ.rajou = PRINCIPZ.rajou + 1

                DECLIZ.ef_update(1, -1)

                FileGet(3, PRINCIPZ.fiche3, 1)

                ' When the header has a filter on axis "X" with a filposi code of at least 45, the
                ' last digit of deposi goes into the record's filter field, and the point's
                ' abscissa is stored in filpnti.
                If PRINCIPZ.fiche3.filtri <> "n" And PRINCIPZ.fiche3.axefili = "X" And vbcompat.ascp(PRINCIPZ.fiche3.filposi) >= 45 Then
                    dd = ENTRYZ.deposi(PRINCIPZ.fiche3.filposi) 'deposi = toujours positif
                    If dd <> 0 Then PRINCIPZ.fiche.Filter_Renamed = Right(CStr(dd), 1)
                    PRINCIPZ.fiche3.filpnti = PRINCIPZ.fiche.absc
                End If

                FilePut(3, PRINCIPZ.fiche3, 1)
                DECLIZ.ef_update(3, -1)

                PRINCIPZ.emptyl = "n"

                ' If the grid already has more rows than records, newrow writes into its last row;
                ' otherwise a new row is added with the five values separated by tabs.
                If Feuille8.Grid1.Rows > PRINCIPZ.numrec Then

                    newrow(Feuille8.Grid1.Rows, PRINCIPZ.numrec, absc, ordo, iDombien, nurec)

                Else

                    Feuille8.Grid1.AddItem(PRINCIPZ.numrec & vbTab & absc & vbTab & ordo & vbTab & iDombien & vbTab & nurec)
                End If

                Feuille8.Grid1.Refresh()

                ' motydep counts the points left for a new curve and nbsuite those for an existing
                ' one; each pass uses one and moves the prompt number yymw2 on. When both are 0,
                ' entry ends.
                If icls > 0 And (motydep >= 1) Then
                    motydep = motydep - 1
                    yymw2 = yymw2 + 1
                ElseIf icls > 0 And (nbsuite >= 1) Then
                    nbsuite = nbsuite - 1
                    yymw2 = yymw2 + 1

                ElseIf icls = 0 And (motydep >= 1 Or nbsuite >= 1) Then
                    icls = icls + 1

                    If nbsuite >= 1 Then
                        nbsuite = nbsuite - 1
                    End If

                    If motydep >= 1 Then
                        motydep = motydep - 1
                    End If

                    yymw2 = yymw2 + 1

                Else
                    Exit While
                End If

            End While

            ' repaj records that a session has been through entry, so the next call skips the
            ' header read and confirmation.
            PRINCIPZ.repaj = PRINCIPZ.repaj + 1

            ' A new curve pushes the record area 62 positions further (yy1 − t26). The records
            ' that came before the new curve's points, numrec − orgi − 1 of them, are copied
            ' starting from the last, so no copy overwrites a record not yet moved. Example:
            ' numrec 10, orgi 3 moves 6 records.
            If nouvcorb = "o" And PRINCIPZ.nbc > 1 Then

                t26 = 104 + (PRINCIPZ.nbc - 1) * 62 + 2 + (PRINCIPZ.numrec - CShort(orgi) - 2) * 30

                yy1 = 104 + PRINCIPZ.nbc * 62 + 2 + (PRINCIPZ.numrec - CShort(orgi) - 2) * 30

                For kr = 1 To PRINCIPZ.numrec - CShort(orgi) - 1
                    FileGet(1, PRINCIPZ.fiche, t26 - (kr - 1) * 30)
                    FilePut(1, PRINCIPZ.fiche, yy1 - (kr - 1) * 30)
                Next

            End If

            ' yycom points just after the last record, where regallf7 writes the weight records
            ' again.
            yycom = 104 + PRINCIPZ.nbc * 62 + 2 + PRINCIPZ.numrec * 30

            CENTERZ.regallf7(PRINCIPZ.numpnd, yycom, 1)

            ' The comment records then go after the weights, the point area (rajou records) and
            ' numpnd weight entries.
            yycom = 104 + PRINCIPZ.nbc * 62 + 2 + PRINCIPZ.rajou * 30 + 4 + PRINCIPZ.numpnd * 14

            Seek(1, yycom)

            ' The 25 comment records from file 4 are copied in order, as fiche6 when xcom is "1"
            ' and as fiche4 otherwise.
            For i22 = 1 To 25
                If PRINCIPZ.xcom <> "1" Then
                    FileGet(4, PRINCIPZ.fiche4, i22)
                    FilePut(1, PRINCIPZ.fiche4)
                Else
                    FileGet(4, PRINCIPZ.fiche6, i22)
                    FilePut(1, PRINCIPZ.fiche6)
                End If
            Next i22

            ' After the blank separator, the nbtun records from file 5 are appended.
            FilePut(1, PRINCIPZ.blanc(5))

            For i23 = 1 To PRINCIPZ.nbtun
                FileGet(5, PRINCIPZ.fiche5, i23)
                FilePut(1, PRINCIPZ.fiche5)
            Next

            ' The grid, windows and title layout are resized for the new record count.
            adaptgrid(PRINCIPZ.numrec)

            Feuille8.Commande2.Enabled = True
            Feuille8.Commande5.Enabled = True
            Feuille8.Commande6.Enabled = True
            Feuille8.Commande7.Enabled = True

            Feuille8.Text4.BackColor = System.Drawing.ColorTranslator.FromOle(km)
            Feuille8.Text4.Text = ""
            Feuille8.Text5.BackColor = System.Drawing.ColorTranslator.FromOle(km)

18140:
            ' Common exit: redisplays the form with t5focus at 0.
            t5focus = 0
            Feuille8.Hide()
            displayz.drz_showmodal(8, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Adds a weight to the selected point. The cell must be in column 5; the row's record number,
    ''' abscissa, curve and point are read from the grid. The new weight is put into file 7 at the
    ''' position that keeps the curve's weights ordered by abscissa.
    ''' </summary>
    Public Sub addpds()

        Dim ctr1 As Short, pontra As Short, rf As Short, icb As Short
        Dim valuw As Single, axe As Single, vaux As Single
        Dim i10 As Integer, i11 As Integer, y6w As Integer, i12 As Integer, ipos As Integer, irec As Integer, nrw As Integer
        Dim motif As String

        ' Any other column only shows message 1108.
        If Feuille8.Grid1.Col <> 5 Then
            ctr1 = PRINCIPZ.showmess(0, MESSAGIZ.mess(1108, 0), 64, "information")
            Exit Sub
        End If

        ' Setting Col moves the current cell along the selected row, so each Text read below comes
        ' from that row.
        Feuille8.Grid1.Col = 0
        nrw = Feuille8.Grid1.Text

        Feuille8.Grid1.Col = 1
        vaux = CSng(Feuille8.Grid1.Text)

        Feuille8.Grid1.Col = 2
        axe = CInt(Feuille8.Grid1.Text)

        Feuille8.Grid1.Col = 3
        pontra = CInt(Feuille8.Grid1.Text)

        Feuille8.Grid1.Col = 4
        i11 = Feuille8.Grid1.Text

        y6w = Feuille8.Grid1.Row

        If PRINCIPZ.showmess(1, MESSAGIZ.mess(1122, 0) & pontra & "-" & i11 & MESSAGIZ.mess(287, 0), 36, "information") = vbNo Then Exit Sub

        motif = ""
        valuw = inpuw(motif)
        If PRINCIPZ.testkit(1) Then Exit Sub

        Feuille8.Grid1.Col = 5
        Feuille8.Grid1.Text = valuw

        ' i12 is the slot within the curve's weight block; 1 means at its front.
        i12 = 1
        If PRINCIPZ.numpnd > 0 Then

            ' The curve's block starts at npndc(pontra) and holds npnd(pontra) records. Scanning
            ' from its end, the first weight with a lower abscissa places the new one right after
            ' it. Example: block start 5 with abscissas 1, 4, 9 and a new 6: 9 fails, 4 matches at
            ' record 6, so i12 = 6 − 5 + 2 = 3.
            For i10 = PRINCIPZ.npndc(pontra) + PRINCIPZ.npnd(pontra) - 1 To PRINCIPZ.npndc(pontra) Step -1
                rf = PRINCIPZ.fget(0, 7, 0, i10, 7, "r")

                If vaux > PRINCIPZ.fiche7.pabsci Then
                    i12 = i10 - PRINCIPZ.npndc(pontra) + 2
                    Exit For
                End If

            Next

            ' ipos = npndc + i12 − 1: 7 in the example.
            ipos = PRINCIPZ.npndc(pontra) + i12 - 1

            ' Every record from the last one down to ipos moves up one place, starting from the
            ' end, so none is overwritten before it has been copied.
            For irec = PRINCIPZ.numpnd To ipos Step -1
                rf = PRINCIPZ.fget(0, 7, 0, irec, 7, "r")
                FilePut(7, PRINCIPZ.fiche7, irec + 1)
            Next

        Else
            i12 = 1
            ipos = 1
        End If

        ' Counts go up for this curve and in total, and each later curve's block start moves up by
        ' one.
        PRINCIPZ.npnd(pontra) = PRINCIPZ.npnd(pontra) + 1
        PRINCIPZ.numpnd = PRINCIPZ.numpnd + 1

        For icb = pontra + 1 To PRINCIPZ.nbc
            PRINCIPZ.npndc(icb) = PRINCIPZ.npndc(icb) + 1
        Next

        PRINCIPZ.fiche7.nureci = nrw
        PRINCIPZ.fiche7.numcorbi = pontra
        PRINCIPZ.fiche7.pabsci = vaux

        PRINCIPZ.fiche7.pondsti = valuw

        ' The new weight record is written at ipos; the curve's weight count is then also stored
        ' in its fiche2 record.
        FilePut(7, PRINCIPZ.fiche7, ipos)

        DECLIZ.ef_update(7, -1)

        FileGet(2, PRINCIPZ.fiche2, pontra)

        PRINCIPZ.fiche2.npndi = PRINCIPZ.npnd(pontra)

        FilePut(2, PRINCIPZ.fiche2, pontra)

        DECLIZ.ef_update(2, -1)

        If PRINCIPZ.numpnd > 0 Then
            PRINCIPZ.ponduw = "O"
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected point. Its absolute record number is worked out from the window on
    ''' show, its curve is found from the cumulative point counts, and the records after it move
    ''' down one place. Every record is then rewritten to the "transit" file with its curve and
    ''' point numbers recomputed, and the count written is reported.
    ''' </summary>
    Public Sub delpnts()

        Dim nbrows As Short, ouvre As Short, faut As Short, reponse As Short
        Dim comp As Integer, y1 As Integer, nbpts As Integer, ligax As Integer, presth As Integer, hgj As Integer
        Dim numrecw As Integer, numrecw1 As Integer
        Dim yr As String, tests As String

        PRINCIPZ.program = "grillesup"

        If PRINCIPZ.showmess(1, MESSAGIZ.mess(44, 0), 36, MESSAGIZ.mess(45, 0)) <> vbYes Then Exit Sub

        PRINCIPZ.pclose(0)

        PRINCIPZ.msghead = MESSAGIZ.mess(46, 0) & PRINCIPZ.fichiers

        PRINCIPZ.findsa()

        If PRINCIPZ.resfsa = "op1" Then
            Exit Sub
        End If

        ouvre = PRINCIPZ.popena(0, "111000", 0)
        If PRINCIPZ.testkit(4) Then Exit Sub

        FileGet(3, PRINCIPZ.fiche3, 1)

        ' numrec and nbpts start from nopi2, the total point count, not from what the grid shows.
        PRINCIPZ.numrec = PRINCIPZ.nopi2
        nbpts = PRINCIPZ.nopi2

        PRINCIPZ.nbc = PRINCIPZ.fiche3.nbci

        ReDim PRINCIPZ.nopsumaj(PRINCIPZ.nbc)
        ReDim PRINCIPZ.nop(PRINCIPZ.nbc)

        ' Converts the selected row to a record number: in windows before the last, row +
        ' tra*2000; in the last window, row + numreca0; with a single window, the row itself.
        If tramax > 0 Then
            If tra < tramax Then
                ligax = Feuille8.Grid1.RowSel + (tra * 2000)
            Else
                ligax = Feuille8.Grid1.RowSel + numreca0
            End If
        Else
            ligax = Feuille8.Grid1.RowSel
        End If

        ' Deleting record 1 asks for an extra confirmation.
        If ligax = 1 Then
            If PRINCIPZ.showmess(1, MESSAGIZ.mess(47, 0), 36, MESSAGIZ.mess(102, 0)) <> vbYes Then Exit Sub
        End If

        faut = 1
        yr = "n"
        ' nopsumaj(f) is the number of points in curves 1..f, with nopsumaj(0) = 0 after ReDim.
        ' The first curve with ligax ≤ nopsumaj(f) holds the point, and numpo is its place in that
        ' curve. Example: nop 5 and 4 with ligax 7 gives curve 2, point 2.
        For PRINCIPZ.f = 1 To PRINCIPZ.nbc
            FileGet(2, PRINCIPZ.fiche2, PRINCIPZ.f)

            PRINCIPZ.nop(PRINCIPZ.f) = PRINCIPZ.fiche2.nopi
            PRINCIPZ.nopsumaj(PRINCIPZ.f) = PRINCIPZ.nopsumaj(PRINCIPZ.f - 1) + PRINCIPZ.nop(PRINCIPZ.f)

            If yr = "n" Then

                If ligax <= PRINCIPZ.nopsumaj(PRINCIPZ.f) Then

                    PRINCIPZ.numpo = ligax - PRINCIPZ.nopsumaj(PRINCIPZ.f - 1)

                    ' A curve must keep at least two points: at two or fewer, message 932 is shown
                    ' and nothing is deleted.
                    If PRINCIPZ.nop(PRINCIPZ.f) > 2 Then

                        PRINCIPZ.nop(PRINCIPZ.f) = PRINCIPZ.nop(PRINCIPZ.f) - 1

                        faut = PRINCIPZ.f

                        PRINCIPZ.fiche2.nopi = PRINCIPZ.nop(PRINCIPZ.f)

                        nbpts = nbpts - 1

                        tests = MESSAGIZ.mess(51, 0) & Space(2) & PRINCIPZ.f & Space(2) & MESSAGIZ.mess(688, 0) & Space(2) & PRINCIPZ.nop(PRINCIPZ.f) + 1 & Space(2) & MESSAGIZ.mess(689, 0) & Space(2) & PRINCIPZ.nop(PRINCIPZ.f) & Space(2) & MESSAGIZ.mess(287, 0)

                        If PRINCIPZ.showmess(1, tests, 36, MESSAGIZ.mess(102, 0)) = vbYes Then
                            ' The grid row is removed and the row count is put back, so the grid
                            ' keeps its size.
                            nbrows = Feuille8.Grid1.Rows
                            Feuille8.Grid1.RemoveItem(Feuille8.Grid1.RowSel)
                            Feuille8.Grid1.Rows = nbrows
                            PRINCIPZ.numrec = PRINCIPZ.numrec - 1

                            FilePut(2, PRINCIPZ.fiche2, PRINCIPZ.f)

                            DECLIZ.ef_update(2, -1)

                            yr = "o"

                        Else

                            Exit Sub

                        End If

                    Else

                        reponse = PRINCIPZ.showmess(0, MESSAGIZ.mess(932, 0), 16, "information")

                        Exit Sub

                    End If

                End If

            End If

        Next

        ' If no record is left, a zero point is written at the first record position.
        If PRINCIPZ.numrec = 0 Then
            reponse = PRINCIPZ.showmess(0, MESSAGIZ.mess(54, 0), 64, MESSAGIZ.mess(11, 0))

            PRINCIPZ.fiche.absc = CDbl(0)
            PRINCIPZ.fiche.ordo = CDbl(0)

            y1 = 104 + PRINCIPZ.nbc * 62 + 2
            FilePut(1, PRINCIPZ.fiche, y1)

        Else

            comp = 0
            ' Each record after ligax is read from index ligax+comp+1 and written to ligax+comp.
            ' ordpnt goes down by one while the source index is below the old cumulative count
            ' nopsumaj(faut).
            For hgj = ligax To PRINCIPZ.numrec + 1
                numrecw = ligax + comp + 1

                If numrecw > PRINCIPZ.numrec + 1 Then
                    Exit For
                End If

                numrecw1 = ligax + comp

                y1 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, numrecw)

                FileGet(1, PRINCIPZ.fiche, y1)

                If ligax + comp + 1 < PRINCIPZ.nopsumaj(faut) Then
                    PRINCIPZ.fiche.ordpnt = PRINCIPZ.fiche.ordpnt - 1
                End If

                y1 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, numrecw1)

                FilePut(1, PRINCIPZ.fiche, y1)
                comp = comp + 1

            Next

            PRINCIPZ.nopi2 = PRINCIPZ.nopi2 - 1
            PRINCIPZ.rajou = PRINCIPZ.rajou - 1

            DECLIZ.ef_update(1, -1)

        End If

        ' File 4 is opened again on "transit" with the record length of fiche; the loop below
        ' writes records there in order, with ordcorb set to the curve and ordpnt set to
        ' 1..nop(f).
        ouvre = PRINCIPZ.popen(0, "transit", 4, "r", Len(PRINCIPZ.fiche), 0)

        If PRINCIPZ.testkit(4) Then Exit Sub

        comp = 1
        For PRINCIPZ.f = 1 To PRINCIPZ.nbc

            For presth = 1 To PRINCIPZ.nop(PRINCIPZ.f)

                y1 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, comp)
                FileGet(1, PRINCIPZ.fiche, y1)

                PRINCIPZ.fiche.ordcorb = PRINCIPZ.f
                PRINCIPZ.fiche.ordpnt = presth

                FilePut(4, PRINCIPZ.fiche, comp)

                comp = comp + 1

            Next
        Next

        MESSAGIZ.udrzload()

        ' comp − 1 is the number of records written; one of three messages compares it with
        ' numrec, in French or English.
        If PRINCIPZ.langue = "F" Then

            If comp - 1 > PRINCIPZ.numrec Then

                PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, "le nouveau fichier comprend plus d'enregistrements que prévu")
                Feuille3.Commande2.Enabled = False

                PRINCIPZ.antwort = "n"
                MESSAGIZ.evalutext()

                If PRINCIPZ.testkit(1) Then Exit Sub

            End If

            If comp - 1 < PRINCIPZ.numrec Then

                PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, "le nouveau fichier comprend moins d'enregistrements que prévu")
                Feuille3.Commande2.Enabled = False

                PRINCIPZ.antwort = "n"
                MESSAGIZ.evalutext()

                If PRINCIPZ.testkit(1) Then Exit Sub
            End If

            If comp - 1 = PRINCIPZ.numrec Then

                PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, "le nouveau fichier comprend le nombre d'enregistrements prévu")
                Feuille3.Commande2.Enabled = False

                PRINCIPZ.antwort = "n"
                MESSAGIZ.evalutext()

                If PRINCIPZ.testkit(1) Then Exit Sub

            End If

        Else
            If comp - 1 > PRINCIPZ.numrec Then

                PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, "the new file has more records than forecasted")
                Feuille3.Commande2.Enabled = False

                PRINCIPZ.antwort = "n"
                MESSAGIZ.evalutext()

                If PRINCIPZ.testkit(1) Then Exit Sub

            End If

            If comp - 1 < PRINCIPZ.numrec Then

                PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, "the new file has less records than forecasted")
                Feuille3.Commande2.Enabled = False

                PRINCIPZ.antwort = "n"
                MESSAGIZ.evalutext()

                If PRINCIPZ.testkit(1) Then Exit Sub

            End If

            If comp - 1 = PRINCIPZ.numrec Then

                PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, "the new file has the number of records forecasted")
                Feuille3.Commande2.Enabled = False

                PRINCIPZ.antwort = "n"
                MESSAGIZ.evalutext()

                If PRINCIPZ.testkit(1) Then Exit Sub

            End If

        End If

        PRINCIPZ.pclose(1)
        PRINCIPZ.pclose(4)

        ' regroupall2 runs after files 1 and 4 are closed, followed by a resize for the new count.
        AJOUTZ.regroupall2()
        adaptgrid(PRINCIPZ.numrec)

    End Sub

    ''' <summary>
    ''' Removes the weight at the selected row's abscissa from its curve. The cell must be in column
    ''' 5. Once the matching record is found in the curve's block of file 7, later records move down
    ''' one place, and the counts and the cell are updated.
    ''' </summary>
    Public Sub delpds()

        Dim faut As Short, reponse As Short, valuw As Single, lax As Single, tr As Integer, icp As Integer, faut1 As Integer, faut2 As Integer
        Dim faut3 As Integer, refaut As Integer, cb As Short, rf As Short

        If Feuille8.Grid1.Col <> 5 Then
            reponse = PRINCIPZ.showmess(0, MESSAGIZ.mess(1108, 0), 64, "information")
            Exit Sub
        End If

        Feuille8.Grid1.Col = 1
        lax = Feuille8.Grid1.Text

        Feuille8.Grid1.Col = 2
        valuw = Feuille8.Grid1.Text

        Feuille8.Grid1.Col = 3
        faut = CInt(Feuille8.Grid1.Text)

        Feuille8.Grid1.Col = 4
        tr = CInt(Feuille8.Grid1.Text)

        icp = Feuille8.Grid1.Row

        If PRINCIPZ.showmess(1, MESSAGIZ.mess(1122, 0) & faut & "-" & tr & MESSAGIZ.mess(287, 0), 36, "information") = vbNo Then Exit Sub

        faut1 = 0

        ' Searches the curve's block npndc..npndc+npnd−1 for an exact abscissa match; with none,
        ' or with no weights at all, nothing changes.
        If PRINCIPZ.numpnd > 0 Then
            For faut2 = PRINCIPZ.npndc(faut) To PRINCIPZ.npndc(faut) + PRINCIPZ.npnd(faut) - 1
                rf = PRINCIPZ.fget(0, 7, 0, faut2, 7, "r")

                If lax = PRINCIPZ.fiche7.pabsci Then
                    faut1 = faut2
                    Exit For
                End If

            Next

            If faut1 = 0 Then Exit Sub

            faut3 = faut1

            ' Each record after the match is copied one place down, so the last slot of file 7
            ' keeps an old copy that numpnd no longer counts.
            For refaut = faut3 + 1 To PRINCIPZ.numpnd
                rf = PRINCIPZ.fget(0, 7, 0, refaut, 7, "r")
                FilePut(7, PRINCIPZ.fiche7, refaut - 1)
            Next
        End If

        If faut1 = 0 Then Exit Sub

        PRINCIPZ.npnd(faut) = PRINCIPZ.npnd(faut) - 1
        PRINCIPZ.numpnd = PRINCIPZ.numpnd - 1

        ' The block start of each later curve moves back by one.
        For cb = faut + 1 To PRINCIPZ.nbc
            PRINCIPZ.npndc(cb) = PRINCIPZ.npndc(cb) - 1
        Next

        DECLIZ.ef_update(15, -1)
        DECLIZ.ef_update(7, -1)

        FileGet(2, PRINCIPZ.fiche2, faut)

        PRINCIPZ.fiche2.npndi = PRINCIPZ.npnd(faut)

        FilePut(2, PRINCIPZ.fiche2, faut)
        DECLIZ.ef_update(2, -1)

        ' The cell is emptied; ponsup counts deletions, and ponduw shows whether any weight is
        ' left.
        Feuille8.Grid1.Col = 5
        Feuille8.Grid1.Row = icp
        Feuille8.Grid1.Text = ""
        PRINCIPZ.ponsup = PRINCIPZ.ponsup + 1

        If PRINCIPZ.numpnd > 0 Then
            PRINCIPZ.ponduw = "O"
        Else
            PRINCIPZ.ponduw = "n"
        End If

    End Sub

    ''' <summary>
    ''' Edits the selected cell. A new value is asked for and put in the grid; for columns 1–5, the
    ''' record is then written to file 1, either at the position computed from curve and point (Yes)
    ''' or at a record number the user types (No). Cancel stops at either step.
    ''' </summary>
    Public Sub majpnts()

        Dim attn As Short
        Dim nuo2 As Short, nu112 As Short, i10 As Short
        Dim squ As String, spw As String, spw2 As String, snr As String
        Dim y3 As Integer, i8 As Integer, i11 As Integer
        Dim icp As Short, icp1 As Short

        If PRINCIPZ.showmess(1, MESSAGIZ.mess(714, 0), 33, MESSAGIZ.mess(715, 0)) = vbCancel Then Exit Sub

        icp = Feuille8.Grid1.Row

        icp1 = Feuille8.Grid1.Col

        ' Columns 6 and 7 always show message 1110 and ask again, so they cannot be edited here.
        ' Columns 1–5 need a numeric value, and any other column accepts the text as it is.
        Do
            squ = MESSAGIZ.dinputbox(MESSAGIZ.mess(716, 0), MESSAGIZ.mess(715, 0), "0", 0, 0)
            If PRINCIPZ.testkit(3) Then
                Exit Sub
            End If
            If (squ = "") Then
                If PRINCIPZ.showmess(1, MESSAGIZ.mess(101, 0), 36, MESSAGIZ.mess(99, 0)) = vbYes Then
                    Continue Do
                Else
                    Exit Sub
                End If
            End If
            If PRINCIPZ.isi13numerik(squ) = False And (icp1 = 1 Or icp1 = 2 Or icp1 = 3 Or icp1 = 4 Or icp1 = 5) Then
                attn = PRINCIPZ.showmess(0, MESSAGIZ.mess(118, 0), 32, MESSAGIZ.mess(98, 0))
            ElseIf icp1 = 6 Or icp1 = 7 Then
                attn = PRINCIPZ.showmess(0, MESSAGIZ.mess(1110, 0), 16, MESSAGIZ.mess(98, 0))
            Else
                Exit Do
            End If
        Loop

        ' The cell is changed before the file write is confirmed, so a later Cancel leaves the
        ' grid changed but not the file.
        Feuille8.Grid1.Text = squ

        If icp1 = 1 Or icp1 = 2 Or icp1 = 3 Or icp1 = 4 Or icp1 = 5 Then

            nuo2 = PRINCIPZ.showmess(1, MESSAGIZ.mess(717, 0), 35, MESSAGIZ.mess(718, 0))

            Select Case nuo2
                Case vbCancel

                    Exit Sub

                Case vbYes
                    Feuille8.Grid1.Col = 3
                    Feuille8.Grid1.Row = icp
                    spw = Feuille8.Grid1.Text
                    nu112 = CShort(spw)

                    Feuille8.Grid1.Col = 4
                    Feuille8.Grid1.Row = icp
                    spw2 = Feuille8.Grid1.Text
                    i11 = CInt(spw2)

                    ' The record index is the points of earlier curves plus the point number: with
                    ' nop(1) = 5, nop(2) = 4, curve 2 point 3 gives 8.
                    For i10 = 1 To nu112 - 1
                        i8 = i8 + PRINCIPZ.nop(i10)
                    Next i10

                    i8 = i8 + i11

                    y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i8)

                    FileGet(1, PRINCIPZ.fiche, y3)

                    If icp1 = 1 Then
                        PRINCIPZ.fiche.absc = CDbl(squ)
                    End If

                    If icp1 = 2 Then
                        PRINCIPZ.fiche.ordo = CDbl(squ)
                    End If

                    If icp1 = 3 Then
                        PRINCIPZ.fiche.ordcorb = CShort(squ)
                    End If

                    If icp1 = 4 Then
                        PRINCIPZ.fiche.ordpnt = CInt(squ)
                    End If

                    Feuille8.Grid1.Col = 0
                    Feuille8.Grid1.Row = icp
                    ' numrec takes the record number shown in column 0 of the row, which is then
                    ' compared with the computed index.
                    PRINCIPZ.numrec = CInt(Feuille8.Grid1.Text)

                    ' When the two agree, the record is written at once; otherwise the user
                    ' chooses whether to write at the computed index.
                    If i8 = PRINCIPZ.numrec Then
                        y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i8)
                        FilePut(1, PRINCIPZ.fiche, y3)
                    Else
                        Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(719, 0) & i8, 51, MESSAGIZ.mess(718, 0))
                            Case vbCancel
                                Exit Sub
                            Case vbYes

                                y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i8)
                                FilePut(1, PRINCIPZ.fiche, y3)

                            Case vbNo

                                nuo2 = 7

                        End Select
                    End If

                Case vbNo

                    ' Under No, the user gives the record number; empty or non-numeric input ends
                    ' with message 118.
                    snr = MESSAGIZ.dinputbox(MESSAGIZ.mess(720, 0), MESSAGIZ.mess(718, 0), "0", 0, 0)

                    If PRINCIPZ.testkit(3) Then Exit Sub

                    If snr = "" Or PRINCIPZ.isi13numerik(snr) = False Then
                        attn = PRINCIPZ.showmess(0, MESSAGIZ.mess(118, 0), 32, MESSAGIZ.mess(98, 0))
                        Exit Sub
                    End If

                    i8 = CInt(snr)

                    y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i8)

                    FileGet(1, PRINCIPZ.fiche, y3)

                    If icp1 = 1 Then
                        PRINCIPZ.fiche.absc = Feuille8.Grid1.Text
                    End If

                    If icp1 = 2 Then
                        PRINCIPZ.fiche.ordo = Feuille8.Grid1.Text
                    End If

                    If icp1 = 3 Then
                        PRINCIPZ.fiche.ordcorb = Feuille8.Grid1.Text
                    End If

                    If icp1 = 4 Then
                        PRINCIPZ.fiche.ordpnt = CInt(Feuille8.Grid1.Text)
                    End If

                    Feuille8.Grid1.Col = 0
                    Feuille8.Grid1.Row = icp
                    PRINCIPZ.numrec = Feuille8.Grid1.Text

                    ' If the typed number differs from the row's record, Yes writes at the typed
                    ' number, and No offers to apply the change to the row's own record instead.
                    If i8 <> PRINCIPZ.numrec Then

                        Select Case PRINCIPZ.showmess(1, MESSAGIZ.mess(719, 0) & i8, 51, MESSAGIZ.mess(718, 0))
                            Case vbCancel
                                Exit Sub
                            Case vbYes

                                y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i8)
                                FilePut(1, PRINCIPZ.fiche, y3)

                            Case vbNo

                                If PRINCIPZ.showmess(1, MESSAGIZ.mess(721, 0), 36, MESSAGIZ.mess(718, 0)) = vbYes Then
                                    y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, PRINCIPZ.numrec)

                                    FileGet(1, PRINCIPZ.fiche, y3)

                                    If icp1 = 1 Then
                                        PRINCIPZ.fiche.absc = Feuille8.Grid1.Text
                                    End If

                                    If icp1 = 2 Then
                                        PRINCIPZ.fiche.ordo = Feuille8.Grid1.Text
                                    End If

                                    If icp1 = 3 Then
                                        PRINCIPZ.fiche.ordcorb = Feuille8.Grid1.Text
                                    End If

                                    If icp1 = 4 Then
                                        PRINCIPZ.fiche.ordpnt = CInt(Feuille8.Grid1.Text)
                                    End If

                                    y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, PRINCIPZ.numrec)

                                    FilePut(1, PRINCIPZ.fiche, y3)

                                Else
                                    attn = PRINCIPZ.showmess(0, MESSAGIZ.mess(722, 0), 16, MESSAGIZ.mess(718, 0))
                                End If

                        End Select

                    Else
                        y3 = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i8)
                        FilePut(1, PRINCIPZ.fiche, y3)

                    End If

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Changes the weight of point np of curve nc. The prompt shows the abscissa, split into year,
    ''' month and day when the header marks dates, and the current weight still in fiche7. The new
    ''' value goes to column 5 and to record npndc(nc − 1) + np of file 7: with npndc(nc − 1) 10 and
    ''' np 3, that is record 13.
    ''' </summary>
    Public Sub majpds(ByRef nc As Short, ByRef np As Integer, ByRef vabs As Single)

        Dim variab As String
        Dim multw As Integer
        Dim dateio As String
        Dim y7 As Integer
        Dim valuw As Single

        If PRINCIPZ.fiche3.qdati = "o" Or PRINCIPZ.fiche3.qdati = "O" Then

            multw = vabs
            dateio = "année/year         =" & DECLIZ.calcul.year2(multw) & PRINCIPZ.nl
            dateio = dateio & "mois/month         =" & DECLIZ.calcul.month2(multw) & PRINCIPZ.nl
            dateio = dateio & "jour/day              =" & DECLIZ.calcul.day2(multw) & PRINCIPZ.nl

        Else

            dateio = MESSAGIZ.mess(624, 0) & np & " = " & vabs & PRINCIPZ.nl

        End If

        variab = dateio & PRINCIPZ.nl & MESSAGIZ.mess(1119, 0) & np & " = " & PRINCIPZ.fiche7.pondsti

        valuw = inpuw(variab)

        If PRINCIPZ.testkit(1) Then Exit Sub

        Feuille8.Grid1.Col = 5
        Feuille8.Grid1.Text = valuw

        y7 = PRINCIPZ.npndc(nc - 1) + np

        PRINCIPZ.fiche7.pondsti = valuw

        FilePut(7, PRINCIPZ.fiche7, y7)

        DECLIZ.ef_update(7, -1)

    End Sub

    ''' <summary>
    ''' Returns the file-7 record in curve cn's block whose weight is vp and whose abscissa is vabs,
    ''' or 0 when none matches; the scan goes from npndc(cn) to npndc(cn) + npnd(cn) inclusive.
    ''' </summary>
    Public Function watmaj(ByRef cn As Short, ByRef vabs As Single, ByRef vp As Single) As Integer

        Dim av As Integer, gp As Integer
        Dim rec1 As Short

        For gp = PRINCIPZ.npndc(cn) To (PRINCIPZ.npndc(cn) + PRINCIPZ.npnd(cn))

            rec1 = PRINCIPZ.fget(0, 7, 0, gp, 7, "r")

            If PRINCIPZ.fiche7.pondsti = vp And PRINCIPZ.fiche7.pabsci = vabs Then
                av = gp
                Exit For
            End If
        Next

        watmaj = av

    End Function

    ''' <summary>
    ''' Asks for a weight until the value is numeric, not negative, and the same in Single and
    ''' Double; for example 0.5 passes and 0.1 does not. An empty answer either asks again or sets
    ''' varquit and returns 0, and testkit(3) also returns 0.
    ''' </summary>
    Public Function inpuw(ByRef mes As String) As Single

        Dim useire As Short
        Dim uz12 As String, valuw As Single

        While 1 = 1

            uz12 = MESSAGIZ.dinputbox(mes & PRINCIPZ.nl & MESSAGIZ.mess(1109, 0), MESSAGIZ.mess(96, 0), "0", 0, 0)
            If PRINCIPZ.testkit(3) Then Exit Function
            If uz12 = "" Then
                If PRINCIPZ.showmess(1, MESSAGIZ.mess(101, 0), 36, MESSAGIZ.mess(99, 0)) = vbYes Then
                    Continue While
                End If

                PRINCIPZ.varquit = "O"
                Exit Function
            Else
                If PRINCIPZ.isi13numerik(uz12) = False Then
                    useire = PRINCIPZ.showmess(0, MESSAGIZ.mess(118, 0), 32, MESSAGIZ.mess(98, 0))
                Else
                    valuw = CSng(uz12)

                    If valuw <> CDbl(uz12) Or valuw < 0 Then
                        useire = PRINCIPZ.showmess(0, MESSAGIZ.mess(236, 0), 16, MESSAGIZ.mess(98, 0))
                    Else
                        Exit While
                    End If
                End If
            End If

        End While

        inpuw = valuw
    End Function

    ''' <summary>
    ''' Writes a new point into the grid's last row (nur − 1): record number, abscissa, ordinate,
    ''' curve and point number.
    ''' </summary>
    Public Sub newrow(ByRef nur As Short, ByRef p1 As Integer, ByRef p2 As Single, ByRef p3 As Single, ByRef p4 As Short, ByRef p5 As Integer)

        Feuille8.Grid1.Row = nur - 1
        Feuille8.Grid1.Col = 0
        Feuille8.Grid1.Text = p1
        Feuille8.Grid1.Col = 1
        Feuille8.Grid1.Text = p2
        Feuille8.Grid1.Col = 2
        Feuille8.Grid1.Text = p3
        Feuille8.Grid1.Col = 3
        Feuille8.Grid1.Text = p4
        Feuille8.Grid1.Col = 4
        Feuille8.Grid1.Text = p5

    End Sub

    ''' <summary>
    ''' Builds "1 : name" for each curve, joined with no separator; on any read error it returns
    ''' what was built so far.
    ''' </summary>
    Public Function dispname() As String

        Dim jq As Short

        dispname = ""
        On Error GoTo dsperror

        For jq = 1 To PRINCIPZ.nbc
            FileGet(2, PRINCIPZ.fiche2, jq)
            dispname = dispname & jq & " : " & PRINCIPZ.fiche2.nomi
        Next

        Exit Function

dsperror:
        '1999:
        Resume fin
fin:
        '2001:

    End Function

    Public Sub showsevcol()

        Feuille8.Grid1.BackColor = System.Drawing.ColorTranslator.FromOle(11782754)

    End Sub

    ''' <summary>
    ''' Adds each curve's point count to rajou and raises maxxpt to the largest count; proggrille
    ''' calls it only when rajou is 0, so the sum starts from zero.
    ''' </summary>
    Public Sub numfic2()

        For PRINCIPZ.f = 1 To PRINCIPZ.nbc

            PRINCIPZ.rajou = PRINCIPZ.rajou + PRINCIPZ.nop(PRINCIPZ.f)

            If PRINCIPZ.nop(PRINCIPZ.f) > PRINCIPZ.maxxpt Then PRINCIPZ.maxxpt = PRINCIPZ.nop(PRINCIPZ.f)

        Next

    End Sub

    ''' <summary>
    ''' With weighting on, List1 is enabled at item 0 and supdelf8 is ""; otherwise List1 is set to
    ''' item 1, disabled and hidden, and supdelf8 is "pnt".
    ''' </summary>
    Public Sub list1_custom()

        If UCase(PRINCIPZ.fiche3.ponderi) = "O" Then
            Feuille8.List1.SelectedIndex = 0
            Feuille8.List1.Enabled = True
            PRINCIPZ.supdelf8 = ""
        Else
            Feuille8.List1.SelectedIndex = 1
            Feuille8.List1.Enabled = False
            Feuille8.List1.Visible = False
            PRINCIPZ.supdelf8 = "pnt"
        End If

    End Sub

    ''' <summary>
    ''' Prepares a single point entry: it checks and opens the files as addpnts does, disables the
    ''' edit buttons and sets up the first prompt. It does not collect a value.
    ''' </summary>
    Public Sub addpnts4mig()

        Dim ouvre As Short

        PRINCIPZ.program = "grill_addpnt"

        PRINCIPZ.pclose(1)

        If majfile = "o" Then PRINCIPZ.findsa()

        If PRINCIPZ.resfsa = "op1" Then
            PRINCIPZ.varquit = "O"
            Exit Sub
        End If

        If PRINCIPZ.xcom = "1" Then
            PRINCIPZ.pocom = Len(PRINCIPZ.fiche6)
        Else
            PRINCIPZ.pocom = Len(PRINCIPZ.fiche4)
        End If

        ouvre = PRINCIPZ.popena(0, "111111", PRINCIPZ.pocom)
        If PRINCIPZ.testkit(4) Then Exit Sub

        ' The header read and confirmation happen only on the first entry of a session, as in
        ' addpnts.
        If PRINCIPZ.repaj = 0 Then

            FileGet(3, PRINCIPZ.fiche3, 1)
            PRINCIPZ.nbc = PRINCIPZ.fiche3.nbci

            ReDim PRINCIPZ.nop(PRINCIPZ.nbc)

            If PRINCIPZ.showmess(1, MESSAGIZ.mess(2, 0), 33, "message") <> vbOK Then Exit Sub
        End If

        Feuille8.Commande2.Enabled = False
        Feuille8.Commande5.Enabled = False
        Feuille8.Commande6.Enabled = False
        Feuille8.Commande7.Enabled = False

        Feuille8.Text3.Text = MESSAGIZ.mess(1022, 0)

        ' The new point goes after the last one (nopi2, as delpnts counts them), whatever record the
        ' grid last updated.
        PRINCIPZ.numrec = PRINCIPZ.nopi2 + 1

        Feuille8.Commande10.Enabled = True

        Feuille8.Text4.BackColor = System.Drawing.ColorTranslator.FromOle(65535)
        Feuille8.Text5.BackColor = System.Drawing.ColorTranslator.FromOle(65535)
        Feuille8.Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(32768)

        ' The prompt always shows point 1, with no "/total" part.
        Feuille8.Text4.Text = MESSAGIZ.mess(95, 0) & Space(2) & "1"

    End Sub

End Module
