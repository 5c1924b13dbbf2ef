' Computes plot values and axis labels for a chart, passing results through module-level state
' (gry, varnomo, varnoma, sx, sy) rather than return values; only formax returns its result.
' expolog turns a point's parameters into the vertical value gry, either on a semilog scale or a
' linear one scaled by 10^-fac, or in label mode fetches a label through getf4 and caches it in
' varnoma. expolox does that label lookup alone. formax formats an axis tick value for a given
' axis letter and digit count, forcol picks the drawing foreground colour, and fractalin clips the
' newest point of an sx/sy polyline to the resoh/resov bounds. In expolog and expolox, error 52
' falls back to the cached label, and any other error asks the user whether to continue or to end
' through sortie.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports MSFlexGridLib
Partial Module CENTERZ

    ''' <summary>
    ''' Writes its result to gry, or to varnomo in label mode; in the semilog case where the sum is
    ''' at or below the threshold, it may also set the aproxor and aproxar(snst) flags.
    ''' </summary>
    Public Sub expolog(ByRef ap As Single, ByRef ip As Short, ByRef li2p As Single, ByRef miy As Double, ByRef gam As Single, ByRef snst As Short, ByRef b As Short)

        On Error GoTo erreur

        Dim term As Double
        Dim exterm As Double
        Dim summ As Double
        Dim varnomay As String
        Dim mate As Short
        ' The cutoff is exp(0.001), about 1.0010005, so only sums a hair above 1 are treated as
        ' real values.
        Const lmb_LIMITSEM As Double = 0.001
        If echelle = "semilog" Then
            '''************************************************* cas semilog.
            If epslon(snst) <> 0 Then
                exterm = Math.Exp(Math.Abs(epslon(snst)))   'modified 11/04/2002  Math.Exp(epslon(snst)) when epslon(snst)>0 et 1/Math.Exp(epslon) when epslon(snst)<0 donc Math.Exp(|epslon(snst)|)
            Else
                ' A zero epslon adds nothing to the sum, rather than exp(0) = 1.
                exterm = 0
            End If
            If ap - ip <> 0 Then
                ' The exponent is an absolute value, so term is at least 1; e.g. (ap-ip)=2,
                ' li2p=1, eyy=2, gam=0.5, miy=0.5 gives exp(1), about 2.718.
                term = Math.Exp(Math.Abs((ap - ip) * li2p / eyy(snst) + gam - miy))
            Else
                term = 0 + Math.Exp(Math.Abs(gam - miy))
            End If
            'modified 25/02/2021 all Trace versions
            summ = term + exterm
            ' E.g. term=2.718 and exterm=0 give summ above 1.001 and gry=2.718; term=1 and
            ' exterm=0 (an exponent of zero) fall to the next branch.
            If summ > Math.Exp(lmb_LIMITSEM) Then   ''''CHANGED 23/01/2008
                gry = summ
                'Modified 27/07/2014 all Trace versions
            ElseIf summ <= Math.Exp(lmb_LIMITSEM) And summ >= 0 Then
                ' exp(y) <= 2 holds when y <= ln 2, about 0.693; a y1 or y2 of exactly zero rules
                ' this case out and gry becomes 0.
                If (Math.Exp(y1) <= 2 Or Math.Exp(y2) <= 2) And y1 <> 0 And y2 <> 0 Then
                    gry = 1
                    ' Marks both the overall and the per-series approximation flags, so later code
                    ' can tell that gry was forced to 1.
                    aproxor = "o"
                    aproxar(snst) = "o"

                Else
                    gry = 0
                End If   'y1/y2=0
                Exit Sub
            ElseIf summ < 0 Then
                gry = summ
            End If      '    modified 25/02/2021 all Trace versions
        Else   'not semilog
            ' Label mode: no numeric value is computed; ap selects the label, and anything below 1
            ' gives an empty label.
            If ynomu = "O" And yaxo = "Y" Then
                If ap >= 1 Then
                    ' ap is rounded to Short for getf4, and the label is cached by the same ap so
                    ' the error handler can return it if a later lookup fails.
                    varnomo = getf4(CShort(ap), b)
                    varnoma(snst, ap) = varnomo
                Else
                    varnomo = ""
                End If
            Else
                ' Linear case, e.g. ap=5, ip=3, li2p=2, eyy=4, gam=1, epslon=0.5, miy=0.5, fac=1
                ' gives (1 + 1 - 0.5 - 0.5) * 0.1 = 0.1.
                gry = ((ap - ip) * li2p / eyy(snst) + gam - epslon(snst) - miy) * 10 ^ (-fac)
                Dim mtm As Boolean = False
            End If
        End If
        Exit Sub
' errorplus runs first for every error; error 52 then goes to the cached-label fallback, and all
' others go to a message that may end the run.
erreur:
6501:   errorplus()
6506:   If Err.Number = 52 Then
            ' varnomay is a local, so it starts empty on each call, and the message shows whenever
            ' enapers is 0.
            If varnomay <> "o" And enapers = 0 Then
                mate = showmess(0, mess(1502, 0), 16, mess(98, 0))   'software encountered an error when  trying to find negative logarithm. " & Chr(13) & Chr(13) & "Possible solution in adding a new variable."
            End If
            varnomay = "o"
            ' Substitutes the label cached for this series and index by an earlier successful
            ' lookup.
            varnomo = varnoma(snst, ap)
            Resume lab2
        Else
            mate = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))  ' software encountered an error
            ' A reply of 6 resumes at the statement after the one that failed, leaving gry or
            ' varnomo as they were.
            If mate = 6 Then
6511:           Resume Next
            End If
            Resume lab1
' Any other reply counts the error in repet, sets varquit to "O" and hands over to sortie.
lab1:
6531:       repet = repet + 1
            varquit = "O"
            Call sortie()
            Exit Sub
        End If
lab2:
6551:   Exit Sub
    End Sub
    ''' <summary>
    ''' Same label lookup and caching as the label branch of expolog, using the index var directly.
    ''' </summary>
    Public Sub expolox(ByRef var As Short, ByRef snst As Short, ByRef b As Short)

        On Error GoTo erreur

        Dim mate As Short
        If var >= 1 Then
            varnomo = getf4(var, b)
            varnoma(snst, var) = varnomo
        Else
            varnomo = ""
        End If
        Exit Sub
erreur:
6500:   errorplus()
        ' Static, so once the message has been shown it stays suppressed on later calls of
        ' expolox.
        Static varnome As String
6505:   If Err.Number = 52 Then
            If varnome <> "o" And enapers = 0 Then
                mate = showmess(0, mess(1502, 0), 16, mess(98, 0))    'software encountered an error when  trying to find negative logarithm. " & Chr(13) & Chr(13) & "Possible solution in adding a new variable."
            End If
            varnome = "o"
            varnomo = varnoma(snst, var)
            Resume lab2
        Else
            mate = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))   'software encountered an error
            If mate = 6 Then
6510:           Resume Next
            End If
            Resume lab1
lab1:
6530:       repet = repet + 1
            varquit = "O"
            Call sortie()
            Exit Sub
        End If
lab2:
6550:   Exit Sub
    End Sub
    ''' <summary>
    ''' Sets the foreground colour for item 191 of series snst: white when dpixtab is "O", black
    ''' otherwise.
    ''' </summary>
    Public Sub forcol(ByRef snst As Short)
        'Changed 20/02/2011
        Dim bk1 As Integer
        bk1 = QBColor(0)  'Black
        If dpixtab = "O" Then
            drz_forecolor(191, snst, &HFFFFFF)  'WHITE
        Else
            drz_forecolor(191, snst, bk1)  'used for superimposition drawing use-pixcolor color.
        End If

    End Sub
    ''' <summary>
    ''' Tries a fixed pattern whose width suits nsig; when the formatted text is longer than the
    ''' limit (nsig+1 characters), it falls back to a shorter pattern or scientific form. Any nsig
    ''' outside 2 to 8 gives ordi, and any unknown axe gives "undef".
    ''' </summary>
    Public Function formax(ByRef nsig As Short, ByRef axe As String, ByRef value As Double) As String
        Dim expo As String
        Dim ordi As String
        Dim inter As String
        ' All three fallback strings are built from the incoming value, before any scaling in case
        ' "v".
        expo = VB6.Format(value, "0.00e+000")
        ordi = VB6.Format(value, "0.00000000")
        inter = VB6.Format(value, "0#.0")

        Select Case axe

            Case "x"
                Select Case nsig
                    Case 2
                        ' Length includes any minus sign; for nsig 3, 1.234 gives "1.23" (4
                        ' characters) and is kept, while 12.34 gives "12.34" and falls back to
                        ' inter.
                        If Len(VB6.Format(value, "0.00")) > 3 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "0.00")
                        End If
                    Case 3
                        If Len(VB6.Format(value, "0.00")) > 4 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "0.00")
                        End If
                    Case 4
                        If Len(VB6.Format(value, "#0.00")) > 5 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "#0.00")
                        End If
                    Case 5
                        If Len(VB6.Format(value, "##0.00")) > 6 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "##0.00")
                        End If
                    Case 6
                        If Len(VB6.Format(value, "###0.00")) > 7 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "###0.00")
                        End If
                    Case 7, 8
                        If Len(VB6.Format(value, "####0.00")) > 8 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "####0.00")
                        End If
                    Case Else
                        formax = ordi
                End Select


            ' Like "x" but pads with leading zeros; for nsig 5, 3.14159 gives "003.14", which is 6
            ' characters and is kept.
            Case "y"
                Select Case nsig
                    Case 2
                        If Len(VB6.Format(value, "0.00")) > 3 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "0.00")
                        End If
                    Case 3
                        If Len(VB6.Format(value, "0.00")) > 4 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "0.00")
                        End If
                    Case 4
                        If Len(VB6.Format(value, "00.00")) > 5 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "00.00")
                        End If
                    Case 5
                        If Len(VB6.Format(value, "000.00")) > 6 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "000.00")
                        End If
                    Case 6
                        If Len(VB6.Format(value, "0000.00")) > 7 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "0000.00")
                        End If
                    Case 7, 8
                        If Len(VB6.Format(value, "00000.00")) > 8 Then
                            formax = inter
                        Else
                            formax = VB6.Format(value, "00000.00")
                        End If
                    Case Else
                        formax = ordi
                End Select

            ' Uses optional decimals and falls back to scientific form, so small values lose
            ' trailing zeros instead of being padded.
            Case "w"

                Select Case nsig
                    Case 2
                        If Len(VB6.Format(value, "0.##")) > 3 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "0.##")
                        End If
                    Case 3
                        If Len(VB6.Format(value, "0.###")) > 4 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "0.###")
                        End If
                    Case 4
                        If Len(VB6.Format(value, "0.####")) > 5 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "0.####")
                        End If
                    Case 5
                        ' nsig 4 to 8 share "0.####"; only the allowed length grows.
                        If Len(VB6.Format(value, "0.####")) > 6 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "0.####")
                        End If
                    Case 6
                        If Len(VB6.Format(value, "0.####")) > 7 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "0.####")
                        End If
                    Case 7, 8
                        If Len(VB6.Format(value, "0.####")) > 8 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "0.####")
                        End If
                    Case Else
                        formax = ordi
                End Select

            Case "v"
                ' value is ByRef, so the caller's variable is also multiplied by 100; expo and
                ' ordi still show the unscaled value.
                value = value * 100
                Select Case nsig
                    Case 2
                        ' The escaped dot is a literal character, not the decimal separator; e.g.
                        ' 0.25 becomes 25, printed as ".25", which fits 3 characters.
                        If Len(VB6.Format(value, "\.00")) > 3 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "\.00")
                        End If
                    Case 3
                        If Len(VB6.Format(value, "#\.00")) > 4 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "#\.00")
                        End If
                    Case 4
                        If Len(VB6.Format(value, "##\.00")) > 5 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "##\.00")
                        End If
                    Case 5
                        If Len(VB6.Format(value, "###\.00")) > 6 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "###\.00")
                        End If
                    Case 6
                        If Len(VB6.Format(value, "####\.00")) > 7 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "####\.00")
                        End If
                    Case 7, 8
                        If Len(VB6.Format(value, "#####\.00")) > 8 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "#####\.00")
                        End If
                    Case Else
                        formax = ordi
                End Select

            Case "z"

                Select Case nsig
                    Case 2
                        ' Only nsig 2 uses an escaped literal dot here; the other cases use a real
                        ' decimal point.
                        If Len(VB6.Format(value, "#\.##")) > 3 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "#\.##")
                        End If
                    Case 3
                        If Len(VB6.Format(value, "#.##")) > 4 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "#.##")
                        End If
                    Case 4
                        If Len(VB6.Format(value, "##.##")) > 5 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "##.##")
                        End If
                    Case 5
                        If Len(VB6.Format(value, "###.##")) > 6 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "###.##")
                        End If
                    Case 6
                        If Len(VB6.Format(value, "####.##")) > 7 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "####.##")
                        End If
                    Case 7, 8
                        If Len(VB6.Format(value, "#####.##")) > 8 Then
                            formax = expo
                        Else
                            formax = VB6.Format(value, "#####.##")
                        End If
                    Case Else
                        formax = ordi
                End Select

            Case Else
                formax = "undef"

        End Select
    End Function
    ''' <summary>
    ''' Moves point ijl of series f, limi1 back onto the boundary where its x or y magnitude exceeds
    ''' resoh or resov, keeping the direction from point ijl-1. It works in place on sx and sy, so
    ''' ijl must be at least 1.
    ''' </summary>
    Public Sub fractalin()
        'Wed 09/11/2011
        'Modified 19/02/2022 all Trace versions for CORRECTING case3
        Dim deltax As Single
        Dim deltay As Single
        Dim droite As Double
        Dim trix As Single
        Dim css As Single
        Dim lmbtolr As Single = 0.00001 '1 cent de millimetre tolerance
        Dim alfa As Single
        '
        Dim compopacosiphi As Double
        Dim compoopasinphi As Double
        Dim compospherex As Single
        Dim compospherey As Single

        If Math.Abs(sx(f, limi1, ijl)) > resoh Or Math.Abs(sy(f, limi1, ijl)) > resov Then
            deltax = sx(f, limi1, ijl) - sx(f, limi1, ijl - 1) 'This is the difference of two adjacent points in the table defining the end of flexible links
            deltay = sy(f, limi1, ijl) - sy(f, limi1, ijl - 1) 'This is the difference of two adjacent points in the table defining the end of flexible links
            compopacosiphi = deltax * deltax
            compoopasinphi = deltay * deltay
            droite = Math.Sqrt(compopacosiphi + compoopasinphi)
            ' For a zero-length step, alfa keeps its default 0, so the clipping below moves the
            ' point straight along x.
            If deltax = 0 And deltay = 0 Then
                trix = 0
                css = 0
            Else
                alfa = calalfa(deltax, deltay, droite)
            End If  'deltax=0 and deltay=0
            ' E.g. previous point (0,0), point (200,100), resoh 100 and alfa 0.4636 (tan 0.5):
            ' trix is about 111.8 and css about 50, so the point becomes (100,50).
            If Math.Abs(sx(f, limi1, ijl)) > resoh Then
                compospherex = resoh - sx(f, limi1, ijl - 1) ''p3x-p0x
                ' The guard skips dividing by cos near 0 and 2π, where cos is about 1 anyway.
                If Math.Abs(alfa) > lmbtolr And Math.Abs(alfa - 2 * PI) > lmbtolr Then
                    trix = compospherex / Math.Cos(alfa)
                Else
                    trix = compospherex
                End If

                css = trix * Math.Sin(alfa) ''p3y-p0y
                ' x is set to exactly resoh, so a point beyond -resoh also ends at +resoh.
                sx(f, limi1, ijl) = sx(f, limi1, ijl - 1) + compospherex
                sy(f, limi1, ijl) = sy(f, limi1, ijl - 1) + css
            End If

            ' Checked after the x clip, so this runs only if y is still out of range, and it works
            ' from the previous point again.
            If Math.Abs(sy(f, limi1, ijl)) > resov Then
                compospherey = resov - sy(f, limi1, ijl - 1) ''en Y
                ' The guard avoids dividing by a near-zero sine; in that case trix is the raw y
                ' step and css is nearly 0.
                If Math.Abs(alfa - PI / 2) > lmbtolr And Math.Abs(alfa - 3 * PI / 2) > lmbtolr And Math.Abs(Math.Sin(alfa)) > lmbtolr Then

                    trix = compospherey / Math.Sin(alfa)
                Else
                    trix = compospherey
                End If

                css = trix * Math.Cos(alfa)

                ' x moves by compospherey/tan(alfa), and y is set to exactly resov.
                sx(f, limi1, ijl) = sx(f, limi1, ijl - 1) + css
                sy(f, limi1, ijl) = sy(f, limi1, ijl - 1) + compospherey
            End If
        End If   'Reso
    End Sub
End Module
