' Writes two final text lines that report the Y and X scale values, ranges, eps and del through
' the prz_ output routines, and prints one or two formatted numbers either through prz_print or
' through displayz on output 191. lastlinp calls lastlinpcy before each of its two lines and
' places the text with prz_currentx. It then reads the vertical position back into posit and, for
' polar "O", hands it to prnow. lastpritp and lastprits share one selection rule: sigf(sigx) picks
' formax's first argument from 2 to 7, with anything above 7 treated as 7, and avpt picks the
' letter "v" or "w". The routines work through module-wide state such as colon1, marg2, marg3,
' posit, cursoxp and cursox rather than returning values.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module CENTERZ

    ''' <summary>
    ''' Prints the Y line first and then the X line, only when imprimif(0) is positive; imprimif(i)
    ''' decides only the colour and font-size changes.
    ''' </summary>
    Public Sub lastlinp(ByVal hiu As Short, ByVal prit As Short)
        ' cmperr starts at 0 on every call and is set only in semilog mode with a nonzero epsilon,
        ' so a zero epsilon needs no reset.
        Dim cmperr As Single
        Dim cmp1 As Single
        Dim cmp2 As Single
        Dim cmpd As Single
        Dim cmp3 As Short
        Dim cmp4 As Short
        Dim cmpv1p As Single
        Dim i As Short
        ' detcca maps prit to the imprimif slot that governs colour and font size below; slot 0
        ' gates the whole routine instead.
        i = detcca(prit)
        Dim cmp7 As Single
        Dim cmp3c As Short
        Dim cmp5c As String

        ' When imprimif(0) is zero or negative everything is skipped, including the posit update
        ' at the end, so posit keeps its previous value.
        If imprimif(0) > 0 Then
            ' Records this routine's names in the shared program and mmodulo fields before any
            ' output.
            program = "center"
            mmodulo = "lastlinp"
            'initialisation
            If infolin = "n" Then
                ' With infolin "n" no text is printed: the colour is reset to black when slot i is
                ' active, then control jumps to afin, before the font size is touched, so nothing
                ' needs restoring.
                If imprimif(i) > 0 Then
                    prz_forecolor((vbBlack))
                End If
                GoTo afin
            End If
            ' Both come from cores1p. cmpv1p scales the X-line start and cmp2 is handed to
            ' lastlinpcy before each line, so the two lines share one factor.
            cmpv1p = cores1p
            cmp2 = cores1p
            cmp3 = 0
            ' A zero colon1 is replaced by 80 in the shared field itself, so later callers also
            ' see 80, and this call then takes the wide layout because 80 >= 70.
            If colon1 = 0 Then
                colon1 = 80
            End If
            ' When resoh exceeds 700 both shared margins are set to zero; this routine does not
            ' read them itself.
            If resoh > 700 Then
                marg2 = 0
                marg3 = 0
            End If
            If screenv2 > 10 Then
                cmp4 = 1
            End If
            ' cmp3 records that the font was shrunk to 10 so the end of the routine can restore
            ' printerv2; e.g. printerv2 = 12 prints these lines at 10 and then returns to 12,
            ' while sizes of 10 or less are left alone.
            If imprimif(i) > 0 And printerv2 > 10 Then
                cmp3 = 1
                prz_fontsize((10))
            End If
            If imprimif(i) > 0 Then
                prz_forecolor((vbBlack))
            End If
            ' cmp7 = -1 cancels the leading 1 in (1 + cmp7) * 8, so the default start x is 0, and
            ' it lowers the X-line column factor by one.
            cmp7 = -1
            ' cmp3c is the column count used to place the X line; when x2 <= 0 and cblanc is
            ' positive it is widened by cblanc, e.g. colon1 80 and cblanc 5 give 85.
            If (x2 <= 0 And cblanc > 0) Then
                cmp3c = colon1 + cblanc
            Else
                cmp3c = colon1
            End If
            ' colon1 of 70 or more selects the wide layout that also prints the y1,2 and x1,2
            ' ranges; narrower widths get the shorter layout in the Else branch.
            If colon1 >= 70 Then
                '****************************END Y
                lastlinpcy((cmp2))
                ' The Y line starts after the cblanc offset when x2 <= 0 and cblanc > 0, at 1 +
                ' cblanc * printerv2 / rptr * 8 evaluated left to right: cblanc 5, printerv2 10
                ' and rptr 10 give 1 + 40 = 41. Otherwise it starts at (1 - 1) * 8 = 0.
                If (x2 <= 0 And cblanc > 0) Then
                    prz_currentx((1 + ((cblanc) * printerv2 / rptr * 8)), 0, 0)
                Else
                    prz_currentx((1 + (cmp7)) * 8, 0, 0)
                End If
                'affiche échelles logarithmiques
                If yaxo <> "Y" Then
                    ' The Y scale factor is shown unless yaxo is "Y"; the 0.00e+000 format gives
                    ' three mantissa digits and a signed three-digit exponent, e.g. 1234.5 becomes
                    ' 1.23e+003.
                    cmp5c = "&Y="
                    prz_print(cmp5c, 1)
                    cmp5c = VB6.Format(ech, "0.00e+000")
                    prz_print(cmp5c, 1)
                End If
                ' Outside semilog mode the y range is printed from the already formatted strings
                ' formay1 and formay2, with no recomputation here.
                If echelle <> "semilog" Then
                    cmp5c = "y1,2="
                    prz_print(cmp5c, 1)
                    prz_print(formay1, 1)
                    cmp5c = ","
                    prz_print(cmp5c, 1)
                    prz_print(formay2, 1)
                    cmp5c = "eps="
                    prz_print(cmp5c, 1)
                    ' epsilon is assigned straight into the string; Option Strict Off lets VB
                    ' convert it using the current culture's number format.
                    cmp5c = epsilon
                    prz_print(cmp5c, 1)
                Else
                    ' As on screen: eps is shown as Exp(|epsilon|), or 0 for a zero epsilon.
                    If epsilon <> 0 Then cmperr = Math.Exp(Math.Abs(epsilon))
                    ' cmpd is the distance from exp(y1) to cmperr; e.g. y1 = 2 and epsilon = 1
                    ' give |7.389 - 2.718| = 4.671, printed as 4.67e+000, while with epsilon 0 it
                    ' is just exp(2), printed as 7.39e+000.
                    cmpd = Math.Abs(Math.Exp(CDbl(y1)) - cmperr)
                    cmp5c = "y1,2="
                    prz_print(cmp5c, 1)
                    cmp5c = VB6.Format(cmpd, "0.00e+000")
                    prz_print(cmp5c, 1)
                    cmp5c = ","
                    prz_print(cmp5c, 1)
                    ' y2 goes through the same exp-minus-cmperr step inline, so both range ends
                    ' are measured from the same cmperr.
                    cmp5c = VB6.Format(Math.Abs(Math.Exp(CDbl(y2)) - cmperr), "0.00e+000")
                    prz_print(cmp5c, 1)
                    cmp5c = "eps="
                    prz_print(cmp5c, 1)
                    cmp5c = VB6.Format(cmperr, "0.00e+000")
                    prz_print(cmp5c, 1)
                End If
                ' lastlinpcy is called again with the same cmp2 before the X line is placed,
                ' matching the call made before the Y line.
                lastlinpcy((cmp2))
                ' The X line starts at (cmp3c * 0.8 + cmp7) * 8 * cmpv1p; with cmp3c 80 and cmpv1p
                ' 1 that is (64 - 1) * 8 = 504, and with cmp3c 85 it is (68 - 1) * 8 = 536.
                prz_currentx(((cmp3c * 0.8) + (cmp7)) * 8 * cmpv1p, 0, 0)
                ' The X scale factor prints only when yaxo is not "X" and polar is not "O"; either
                ' match suppresses it.
                If yaxo <> "X" And polar <> "O" Then
                    cmp5c = "&X="
                    prz_print(cmp5c, 1)
                    cmp5c = VB6.Format(ecx, "0.00e+000")
                    prz_print(cmp5c, 1)
                End If
                ' Unlike the y range, the x range is always printed from formax1 and formax2 as
                ' stored, in semilog mode too, followed by delta converted to text.
                cmp5c = "x1,2="
                prz_print(cmp5c, 1)
                prz_print(formax1, 1)
                cmp5c = ","
                prz_print(cmp5c, 1)
                prz_print(formax2, 1)
                cmp5c = "del="
                prz_print(cmp5c, 1)
                cmp5c = delta
                prz_print(cmp5c, 1)
            Else
                '****************************END X
                lastlinpcy((cmp2))
                ' The short layout positions its Y line exactly as the wide one does.
                If (x2 <= 0 And cblanc > 0) Then
                    prz_currentx((1 + ((cblanc) * printerv2 / rptr * 8)), 0, 0)
                Else
                    prz_currentx((1 + (cmp7)) * 8, 0, 0)
                End If
                'affiche échelles logarithmiques
                If yaxo <> "Y" Then
                    cmp5c = "&Y="
                    prz_print(cmp5c, 1)
                    cmp5c = VB6.Format(ech, "0.00e+000")
                    prz_print(cmp5c, 1)
                End If
                ' In semilog mode the short layout prints the eps= label with no value after it;
                ' otherwise epsilon follows as text.
                If echelle <> "semilog" Then
                    cmp5c = "eps="
                    prz_print(cmp5c, 1)
                    cmp5c = epsilon
                    prz_print(cmp5c, 1)
                Else
                    cmp5c = "eps="
                    prz_print(cmp5c, 1)
                End If
                lastlinpcy((cmp2))
                ' The X-line start matches the wide layout, so the two layouts differ only in the
                ' range fields they omit.
                prz_currentx(((cmp3c * 0.8) + (cmp7)) * 8 * cmpv1p, 0, 0)
                If yaxo <> "X" And polar <> "O" Then
                    cmp5c = "&X="
                    prz_print(cmp5c, 1)
                    cmp5c = VB6.Format(ecx, "0.00e+000")
                    prz_print(cmp5c, 1)
                End If
                ' The short X line carries only the optional &X= factor and del=, never the x
                ' range.
                cmp5c = "del="
                prz_print(cmp5c, 1)
                cmp5c = delta
                prz_print(cmp5c, 1)
            End If
            ' posit takes the vertical position reached after both lines, converted to Int16, so
            ' it must fit in -32768..32767; it is stored even when polar is not "O".
            posit = CType(prs_currenty(pzcase), Int16)
            ' Only for polar "O" is that position passed on to prnow together with prit.
            If polar = "O" Then prnow(posit, prit)
            ' The font size goes back to printerv2 only if it was lowered to 10 earlier; otherwise
            ' the size is left as it was.
            If cmp3 = 1 Then
                cmp3 = 0
                prz_fontsize(printerv2)
            End If
        End If
' Reached either normally or from the infolin "n" shortcut.
afin:
    End Sub

    '===============================
    Public Sub lastpritp(ByRef lgx2 As Double, ByRef ldx2 As Double)
        ' Prints lgx2 and ldx2 through prz_print. avpt = 1 selects formax letter "v" and any other
        ' avpt selects "w". sigf(sigx) from 2 to 7 is passed as formax's first argument, and the
        ' branches differ only in that number and letter.
        Dim cmp5 As String
        Dim cmp6 As Short
        Dim cmp7 As Short
        Dim cmp8 As String
        If avpt = 1 Then
            ' When both values are nonzero they are printed as lgx2, a space, then ldx2; the first
            ' two pieces use flag 1 and the last uses flag 0.
            If lgx2 <> 0 And ldx2 <> 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 2
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    ' Each printing branch jumps to afin, which skips the cursoxp update at the
                    ' end.
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 3
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 4
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 5
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 6
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                ' Any sigf(sigx) of 7 or more is treated as 7; values below 2 match no branch, so
                ' nothing is printed and control falls through to the next test.
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 7
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
            End If
            ' If either value is zero only lgx2 is printed, with flag 0, even when lgx2 is the
            ' zero one; e.g. lgx2 = 0 and ldx2 = 3.5 prints formax of 0 and drops 3.5.
            If lgx2 = 0 Or ldx2 = 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                ' The single-value path applies the same clamp at 7.
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
            End If
        Else
            ' When avpt is not 1 the same two cases repeat with letter "w" in place of "v".
            If lgx2 <> 0 And ldx2 <> 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 2
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 3
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 4
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 5
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 6
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp5 = " "
                    cmp6 = 1
                    prz_print(cmp5, cmp6)
                    cmp7 = 7
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, ldx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
            End If
            ' Either value zero under letter "w" again prints lgx2 alone with flag 0.
            If lgx2 = 0 Or ldx2 = 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
                ' The clamp at 7 holds for the "w" single-value path as well.
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx2)
                    cmp6 = 0
                    prz_print(cmp5, cmp6)
                    GoTo afin
                End If
            End If
        End If
        ' cursoxp records the horizontal position only on this fall-through path, that is when
        ' sigf(sigx) is below 2 and nothing was printed; the value must fit in Int16.
        cursoxp = CType(prs_currentx(pzcase), Int16)
afin:
    End Sub


    '==============================
    Public Sub lastprits(ByRef lgx1 As Double, ByRef ldx1 As Double)
        ' Uses the same selection rule as lastpritp for lgx1 and ldx1, but builds the full text
        ' first and sends it in a single displayz.drz_print call to output 191 with inst, passing
        ' 0 for both trailing arguments.
        Dim cmp5 As String
        Dim cmp6 As Short
        Dim cmp7 As Short
        Dim cmp8 As String
        If avpt = 1 Then
            If lgx1 <> 0 And ldx1 <> 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "v"
                    ' The pair is joined with one space into one string, instead of the three
                    ' separate prints lastpritp uses.
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(2, "v", ldx1)
                    cmp6 = 0
                    ' cmp7 is reused: after supplying formax's first argument it is set to 0 to
                    ' serve as drz_print's last argument.
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(3, "v", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(4, "v", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(5, "v", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(6, "v", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                ' Values of 7 or more are treated as 7; below 2 nothing matches and control moves
                ' to the zero test.
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(7, "v", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
            End If
            ' With either value zero only lgx1 is sent, as in lastpritp, even when lgx1 is the
            ' zero one.
            If lgx1 = 0 Or ldx1 = 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "v"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
            End If
        Else
            ' The avpt <> 1 half repeats both cases with letter "w".
            If lgx1 <> 0 And ldx1 <> 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(2, "w", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(3, "w", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(4, "w", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(5, "w", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(6, "w", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1) & Space(1) & formax(7, "w", ldx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
            End If
            If lgx1 = 0 Or ldx1 = 0 Then
                If sigf(sigx) = 2 Then
                    cmp7 = 2
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 3 Then
                    cmp7 = 3
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 4 Then
                    cmp7 = 4
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 5 Then
                    cmp7 = 5
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                If sigf(sigx) = 6 Then
                    cmp7 = 6
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
                ' The clamp at 7 also applies to the "w" single-value path.
                If sigf(sigx) >= 7 Then
                    cmp7 = 7
                    cmp8 = "w"
                    cmp5 = formax(cmp7, cmp8, lgx1)
                    cmp6 = 0
                    cmp7 = 0
                    displayz.drz_print((191), inst, cmp5, cmp6, cmp7)
                    GoTo afin
                End If
            End If
        End If
        ' cursox is read back from output 191 only when no branch printed, since every printing
        ' branch jumps to afin first; the value must fit in Int16.
        cursox = CType(displayz.drs_currentx(191, inst), Int16)
afin:
    End Sub

End Module
