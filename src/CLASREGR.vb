' Fits a straight line y = coef·x + kst from running sums: the slope helpers take Σx, Σy, Σxy and
' a count, and read the matching sum of squares from REGRESSI. fncstb2 turns that slope into an
' intercept, and fncourbe2 or fncourbe3 then evaluate the line. When the denominator is zero, a
' slope helper returns 0 and writes "n/a" into its ByRef text argument, so the REGRESSI sums must
' be filled before calling.
Partial Module CLASREGR
    Dim varalter4 As String
    Dim varalter5 As String
    Dim fregbis As Double
    Dim freg As Double
    Dim freg2 As Double
    Dim freg2bis As Double
    Dim fregbisalt As String
    Dim freg2alt As String
    Dim freg2bisalt As String
    Dim xi As Integer
    Dim mt2 As Short
    Dim maxclasn As Short
    Dim mt1 As Short
    Dim usexcrit As Short
    Dim ximax As Integer
    Dim covarxy As Double
    Dim vara As Double
    Dim varb As Double
    Dim corrat As Double
    Dim s3 As Double
    Dim s1 As Double
    Dim scrm As Double
    Dim scr2 As Double
    Dim sct2 As Double
    Dim sce As Double
    Dim sct As Double
    Dim scr As Double
    Dim sce2 As Double
    Dim sctm As Double
    Dim scem As Double
    Dim s2 As Double
    Dim s4 As Double
    Dim scey As Double
    Dim scty As Double
    Dim sctb As Double
    Dim sceb As Double
    Dim scry As Double
    Dim ry3 As Double
    Dim tablex() As Single
    Dim tablexi() As Single
    Dim tabley() As Single
    Dim tablexy() As Single
    Dim lignes(,) As Object
    Dim partix() As String
    Dim partiy() As String
    Dim noaffect() As Integer
    Dim mop() As Integer
    Dim seri2 As serie2
    Public Function fncourbe2(ByRef x As Double, ByRef coef As Double, ByRef kst As Double) As Double
        ' For example, coef 2, kst 1 and x 3 give 7.
        fncourbe2 = coef * x + kst
    End Function
    Public Function fncourbe3(ByRef x As Double, ByRef coef As Double, ByRef kst As Double) As Double
        fncourbe3 = coef * x + kst
    End Function
    Public Function fncstb2(ByRef svap As Double, ByRef svbp As Double, ByRef nt1 As Short,
                            ByRef coef As Double) As Double
        ' Intercept (Σy − slope·Σx)/n; for example, Σx 6, Σy 14, n 3 and slope 2 give 0.667, while
        ' n 0 yields infinity or NaN rather than an error.
        fncstb2 = (svbp - coef * svap) / nt1
    End Function

    Dim varalter1 As String
    Public Function fnpta2(ByRef svap As Double, ByRef svbp As Double, ByRef nt1p As Short, ByRef pvavbp As Double,
                           ByRef varalt As String) As Double
        ' Zero means every x is equal, so no slope exists; the user is warned and the result is
        ' marked "n/a".
        If REGRESSI.sva2 - 1 / (REGRESSI.nt1) * REGRESSI.sva * REGRESSI.sva = 0 Then

            Dim reponse As Short
            reponse = PRINCIPZ.showmess(0, MESSAGIZ.mess(784, 0), 48, MESSAGIZ.mess(37, 0))
            varalt = "n/a"
            Return 0
        Else
            ' 1/nt1p is floating division; for example, x 1,2,3 and y 3,5,7 give (34 − 30)/(14 −
            ' 12) = 2.
            fnpta2 = (pvavbp - 1 / nt1p * svap * svbp) / (REGRESSI.sva2 - 1 / nt1p * svap * svap)
        End If
    End Function
    Dim varalter2 As String
    Public Function fnpta3(ByRef sva3p As Double, ByRef svb3p As Double, ByRef nt2p As Integer,
                           ByRef pvavb2p As Double, ByRef varalt As String) As Double

        ' Same guard, with REGRESSI.sva4 standing in as the sum of squares.
        If REGRESSI.sva4 - 1 / nt2p * sva3p * sva3p = 0 Then
            varalt = "n/a"
            Return 0

        Else
            fnpta3 = (pvavb2p - 1 / nt2p * sva3p * svb3p) / (REGRESSI.sva4 - 1 / nt2p * sva3p * sva3p)

        End If
    End Function
    Dim varalter3 As String
    Public Function fnrco2(ByRef sva As Double, ByRef svb As Double, ByRef sva2 As Double, ByRef svb2 As Double,
                           ByRef ns1 As Integer, ByRef pvavb As Double) As Double
        fnrco2 = 0

    End Function

End Module
