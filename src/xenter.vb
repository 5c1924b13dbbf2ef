''' <summary>
''' Groups numeric helpers that share no state except the running total that calcol keeps. mdlring3
''' iterates the complex map z → z² + c and reports how and when it stopped. prog1facto and
''' prog2facto turn a value's decimal magnitude and a digit setting into a power-of-ten factor,
''' using revsiga and revsigb when that setting is 10 or more. prog1nnj turns a date into a signed
''' day number, with 1 January of year 1 as day 1. year2, month2 and day2 read such a number back by
''' dividing by 365.25, and day3 gives a leap flag.
''' </summary>
Friend Class xenter
    ''' <summary>
    ''' Running total for calcol; it lasts as long as the instance and is cleared only when calcol
    ''' gets n2 = 0.
    ''' </summary>
    Dim hp As Decimal
    ''' <summary>
    ''' Starts from z = (mdlx1, mdly1) with c = (mdl1, mdl2) and runs at most resp steps. Returns
    ''' the step where it stopped (resp if nothing stops it) and sets magna to |z|² as measured at
    ''' the start of that step. limit is written only on an early stop, so otherwise it keeps the
    ''' caller's value. Example: c = 0, z = (1, 1) goes to (0, 2), then (−4, 0); step 3 sees |z|² =
    ''' 16 &gt; 4, giving limit 3, result 3, magna 16.
    ''' </summary>
    Public Function mdlring3(ByVal resp As Short, ByVal mdl1 As Double, ByVal mdl2 As Double, ByVal mdlx1 As Double, ByVal mdly1 As Double, ByRef magna As Single, ByRef limit As Short) As Short
        Dim a, e, i, c As Double '异常测试
        Dim f As Short '当前块号
        Dim fd As Short
        Dim fs As Double
        For f = 1 To resp
            ' A runtime error in a step jumps to canot, which moves on to the next step without
            ' updating z.
            On Error GoTo canot
            ' Copied each pass so the step number survives both Exit For and the normal end of the
            ' loop.
            fd = f
            i = (mdlx1 * mdlx1) : e = (mdly1 * mdly1)
            a = i + e
            ' Escape test on the squared modulus, made before the new z is computed, so i and e
            ' still hold the squares of the z that escaped.
            If a > 4 Then limit = 3 : Exit For
            ' Real part of z² + c.
            fs = ((mdlx1 * mdlx1) - (mdly1 * mdly1) + mdl1)
            ' A real part past the upper bound sets limit 1; a nonzero one under the lower bound
            ' sets −1; exactly zero passes.
            If Math.Abs(fs) > 3.3699900988948012E+38 Then limit = 1 : Exit For
            If Math.Abs(fs) < 8.429990044116859E-37 And fs <> 0 Then limit = -1 : Exit For
            ' Imaginary part 2xy + c, checked the same way with limit 2 and −2.
            c = (mdlx1 * mdly1 * 2 + mdl2)
            If Math.Abs(c) > 3.3699900988948012E+38 Then limit = 2 : Exit For
            If Math.Abs(c) < 8.429990044116859E-37 And c <> 0 Then limit = -2 : Exit For
            ' z changes only after all four range checks pass.
            mdlx1 = fs : mdly1 = c
canot:
        Next f
        mdlring3 = fd : magna = (CSng(i + e))
    End Function

    ''' <summary>
    ''' Adds col to hp and returns the running total integer-divided by n1; n2 = 0 clears the total
    ''' first, so it starts a series. Example with n1 = 2: col 5 (n2 = 0), then 7, then 3 gives
    ''' totals 5, 12, 15 and results 2, 6, 7. Integer division by n1 = 0 raises an error.
    ''' </summary>
    Function calcol(ByRef col As Integer, ByRef n1 As Short, ByRef n2 As Short) As Integer
        If n2 = 0 Then hp = 0
        hp = hp + col : calcol = CInt(hp \ (n1))
    End Function

    ''' <summary>
    ''' Finds the decade m of |maxi|: 10^(m−1) ≤ |maxi| &lt; 10^m at 1 or above, or 10^m ≤ |maxi|
    ''' &lt; 10^(m+1) below 1. It then offsets m by the digit setting sigy. Both y1 branches give
    ''' the same value, so only maxi and sigy matter.
    ''' </summary>
    Function prog1facto(ByRef maxi As Double, ByRef sigy As Short, ByRef y1 As Single) As Short '转换函数
        Dim facto, m, r As Short
        If sigy < 10 Then
            If Math.Abs(maxi) >= 1 Then
                m = 1 : r = 1
                Do
                    ' Example: maxi = 345, sigy = 5 gives m = 3 since 100 ≤ 345 < 1000, so facto =
                    ' 3 − 3 = 0.
                    If Math.Abs(maxi) >= (10 ^ (m - 1)) And Math.Abs(maxi) < (10 ^ m) Then
                        If y1 >= 0 Then facto = m - (sigy - 2)
                        If y1 < 0 Then facto = m - (sigy - 2)
                        Exit Do
                    End If
                    m = m + 1
                Loop
            Else
                m = -1 : r = 0
                Do
                    ' Example: maxi = 0.0042, sigy = 5 steps m through −1 and −2 to −3 (0.001 ≤
                    ' 0.0042 < 0.01), so facto = −3 − 5 + 3 = −5.
                    If Math.Abs(maxi) >= (10 ^ m) And Math.Abs(maxi) < (10 ^ (m + 1)) Then
                        If y1 >= 0 Then facto = m - sigy + 3
                        If y1 < 0 Then facto = m - sigy + 3
                        Exit Do
                    End If
                    m = m - 1
                Loop
            End If
            Return facto
        Else
            ' b is the last digit of sigy, and a − b equals revsiga(sigy); sigy = 42 gives b = 2,
            ' a = 5, a − b = 3.
            Dim b, a As Short : b = revsigb(sigy) : a = revsiga(sigy) + b
            If Math.Abs(maxi) >= 1 Then
                m = 1 : r = 1
                Do
                    If Math.Abs(maxi) >= (10 ^ (m - 1)) And Math.Abs(maxi) < (10 ^ m) Then
                        ' With sigy = 42 and maxi = 345 this is 3 − 3 = 0.
                        If y1 >= 0 Then facto = m - (a - b)
                        If y1 < 0 Then facto = m - (a - b)
                        Exit Do
                    End If
                    m = m + 1
                Loop
            Else
                m = -1 : r = 0
                Do
                    If Math.Abs(maxi) >= (10 ^ m) And Math.Abs(maxi) < (10 ^ (m + 1)) Then
                        ' Equals m − revsiga(sigy) + 1. That is one above the form used at 1 or
                        ' more, as the one-digit case also has +3 below 1 against +2 above.
                        If y1 >= 0 Then facto = (m - a) + b + 1
                        If y1 < 0 Then facto = (m - a) + b + 1
                        Exit Do
                    End If
                    m = m - 1
                Loop
            End If
            Return facto
        End If
    End Function
    ''' <summary>
    ''' Gives the same kind of factor as prog1facto from mac and sigx; only the decade bounds
    ''' differ. The two x1 branches again give equal values.
    ''' </summary>
    Function prog2facto(ByRef mac As Double, ByRef sigx As Short, ByRef x1 As Single) As Short '转换函数
        Dim facto, m, r As Short
        If sigx < 10 Then
            If Math.Abs(mac) >= 1 Then
                m = 0 : r = 1
                Do
                    ' Unlike prog1facto the upper bound is inclusive, so an exact power of ten
                    ' falls to the lower m: 100 gives m = 2 here, and |mac| = 1 gives m = 0.
                    If Math.Abs(mac) > (10 ^ (m - 1)) And Math.Abs(mac) <= (10 ^ m) Then
                        ' Example: mac = 1000, sigx = 5 gives m = 3 since 100 < 1000 ≤ 1000, so
                        ' facto = 0, where prog1facto gives 1.
                        If x1 >= 0 Then facto = m - (sigx - 2)
                        If x1 < 0 Then facto = m - (sigx - 2)
                        Exit Do
                    End If
                    m = m + 1
                Loop
            Else
                m = -1 : r = 0
                Do
                    ' A zero mac is never above 10^m, so it is taken at m = −1, which gives it the
                    ' factor of |mac| = 1.
                    If (Math.Abs(mac) > (10 ^ m) Or mac = 0) And Math.Abs(mac) <= (10 ^ (m + 1)) Then
                        If x1 >= 0 Then facto = m - sigx + 3
                        If x1 < 0 Then facto = m - sigx + 3
                        Exit Do
                    End If
                    m = m - 1
                Loop
            End If
            Return facto
        Else
            ' Splits sigx into b and a exactly as prog1facto splits sigy.
            Dim b, a As Short : b = revsigb(sigx) : a = revsiga(sigx) + b
            If Math.Abs(mac) >= 1 Then
                m = 0 : r = 1
                Do
                    If Math.Abs(mac) > (10 ^ (m - 1)) And Math.Abs(mac) <= (10 ^ m) Then
                        If x1 >= 0 Then facto = m - (a - b)
                        If x1 < 0 Then facto = m - (a - b)
                        Exit Do
                    End If
                    m = m + 1
                Loop
            Else
                m = -1 : r = 0
                Do
                    If (Math.Abs(mac) > (10 ^ m) Or mac = 0) And Math.Abs(mac) <= (10 ^ (m + 1)) Then
                        If x1 >= 0 Then facto = (m - a) + b + 1
                        If x1 < 0 Then facto = (m - a) + b + 1
                        Exit Do
                    End If
                    m = m - 1
                Loop
            End If
            Return facto
        End If
    End Function

    ''' <summary>
    ''' Returns the day number of a date, counting 1 January of year 1 as day 1; 9999999 flags a
    ''' month outside 1–12 or a day outside 1–31. Example: 2 March of year 5 is day 62 − 1 = 61 of
    ''' its year, plus 4 × 365 + 1, giving 1522.
    ''' </summary>
    Function prog1nnj(ByRef jjour As Short, ByRef mmois As Short, ByRef aan As Integer) As Integer '计算一般年历法的天数 prog1NNJ(NJOUR%, NMOIS%, NAN&)
        Dim NL As Integer, No, njony As Short
        If (mmois < 1 Or mmois > 12) Or (jjour < 1 Or jjour > 31) Then Return (9999999)
        ' No is the day of the year counted as if February had 29 days; the leap test below
        ' removes one day after February in a common year.
        If mmois = 1 Then No = jjour
        If mmois = 2 Then No = jjour + 31
        If mmois = 3 Then No = jjour + 31 + 29
        If mmois = 4 Then No = jjour + 31 + 29 + 31
        If mmois = 5 Then No = jjour + 31 + 29 + 31 + 30
        If mmois = 6 Then No = jjour + 31 + 29 + 31 + 30 + 31
        If mmois = 7 Then No = jjour + 31 + 29 + 31 + 30 + 31 + 30
        If mmois = 8 Then No = jjour + 31 + 29 + 31 + 30 + 31 + 30 + 31
        If mmois = 9 Then No = jjour + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31
        If mmois = 10 Then No = jjour + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31 + 30
        If mmois = 11 Then No = jjour + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31 + 30 + 31
        If mmois = 12 Then No = jjour + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31 + 30 + 31 + 30
        ' Gregorian rule: a year is common if not divisible by 4, or if exactly one of "not
        ' divisible by 100" and "not divisible by 400" holds. So 1900 is common while 2000 and
        ' 2024 are leap.
        If ((aan / 4 <> Int(aan / 4)) Or ((aan / 100 <> Int(aan / 100)) Xor (aan / 400 <> Int(aan / 400)))) Then
            njony = 0
            If mmois > 2 Then No = No - 1 Else No = No
        Else
            njony = 1
        End If
        ' A year of 0 matches none of these branches and returns 0.
        If aan = 1 Then NL = No
        ' Earlier years add one day for every fourth year, with no century exception.
        If aan > 1 Then NL = No + (aan - 1) * 365 + CInt(Int((aan - 1) / 4)) '改正21
        If aan < 0 Then
            ' For a negative year the flag is 1 only when |aan| − 1 is divisible by 4 and the
            ' month is January or February, so year −1 counts as leap.
            If (Math.Abs(aan) - 1) / 4 = Int((Math.Abs(aan) - 1) / 4) And mmois <= 2 Then
                njony = 1
            Else
                njony = 0
            End If
            ' Int rounds toward minus infinity here. Example: 1 January of year −1 gives −367 + 1
            ' = −366, and 31 December of year −1 gives −366 + 365 = −1.
            NL = -(366 + njony) + No + (aan + 1) * 365 + Int((aan + 1) / 4)
        End If
        Return (NL)
    End Function
    ''' <summary>
    ''' Turns a day number into a year by dividing by 365.25. A positive y gives Int(y/365.25) + 1,
    ''' unless y is a whole multiple of 1461, which is the last day of a fourth year. A negative y
    ''' gives Int(y/365.25), and 0 gives −1. Examples: 365 gives 1, 366 gives 2, 1461 gives 4, −1
    ''' gives −1.
    ''' </summary>
    Function year2(ByRef y As Integer) As Integer 'return the corresponding year(*)
        Dim f As Single, a, b As Integer
        If y = 0 Then a = -1 : Return (a)
        If y > 0 Then f = y / 365.25 - Int(y / 365.25)
        If y < 0 Then f = Math.Abs(y) / 365.25 - Int(Math.Abs(y) / 365.25)
        If f = 0 Then
            If y / 365.25 > 1 Then b = y / 365.25 : a = b : Return (a)
            If y = 0 Then b = 1 : a = b : Return (a)
            b = y / 365.25 : a = b : Return (a)
        Else
            If y / 365.25 >= 0 Then b = Int(y / 365.25) + 1 : a = b : Return (a)
            If b = Int(y / 365.25) Then Return (a)
            a = Int(y / 365.25)
            Return (a)
        End If
    End Function
    ''' <summary>
    ''' Picks the month from f, the part of a 365.25-day year that y has passed. The year is found
    ''' as in year2, and its leap flag a selects one of two threshold tables.
    ''' </summary>
    Function month2(ByRef y As Integer) As Short 'return the corresponding month(*)
        Dim f As Single, a As Short, b As Integer, c As Short
        ' y = 0 is read as 31 December.
        If y = 0 Then c = 12 : Return (c)
        If y > 0 Then f = y / 365.25 - Int(y / 365.25)
        If y < 0 Then f = Math.Abs(y) / 365.25 - Int(Math.Abs(y) / 365.25)
        ' f = 0 means y is a whole multiple of 1461: positive ones are the last day of a fourth
        ' year, month 12; negative ones give month 1.
        If f = 0 Then
            If y / 365.25 > 1 Then
                b = y / 365.25
                c = 12
            Else
                If y = 0 Then b = 1 Else b = y / 365.25
                c = 1
            End If
        Else
            If y / 365.25 >= 0 Then
                b = Int(y / 365.25) + 1
                ' Full 4/100/400 leap rule on the year b.
                If b / 400 = Int(b / 400) Then
                    a = 1
                ElseIf b / 100 = Int(b / 100) Then
                    a = 0
                ElseIf b / 4 = Int(b / 4) Then
                    a = 1
                Else
                    a = 0
                End If
            Else 'y/365.25<0
                If y / 365.25 = Int(y / 365.25) Then b = Int(y / 365.25) : c = 1 : Return (c)
                b = Int(y / 365.25)
                ' Xor binds looser than And, so this is (A And B) Xor C: the 4/100/400 rule
                ' applied to |b| − 1, which makes year −1 leap.
                If ((Math.Abs(b) - 1) / 4 = (Int((Math.Abs(b) - 1) / 4))) And ((Math.Abs(b) - 1) / 100 <> (Int((Math.Abs(b) - 1) / 100))) Xor ((Math.Abs(b) - 1) / 400 = (Int((Math.Abs(b) - 1) / 400))) Then
                    a = 1
                Else
                    a = 0
                End If
            End If
            ' A negative y measures f back from the end of the year.
            If y < 0 Then f = 1 - f
            If a = 1 Then
                ' Each bound is the day count at a month's end divided by 366, e.g. 31/366 ≈
                ' 0.0847 and 60/366 ≈ 0.1639.
                Select Case (f)
                    Case Is <= 0.08469945!
                        c = 1
                    Case Is <= 0.16393442!
                        c = 2
                    Case Is <= 0.24863388!
                        c = 3
                    Case Is <= 0.3306011!
                        c = 4
                    Case Is <= 0.41530055!
                        c = 5
                    Case Is <= 0.49726775!
                        c = 6
                    Case Is <= 0.58196723!
                        c = 7
                    Case Is <= 0.6666667!
                        c = 8
                    Case Is <= 0.74863386!
                        c = 9
                    Case Is <= 0.8333333!
                        c = 10
                    Case Is <= 0.91530055!
                        c = 11
                    Case Is <= 1
                        c = 12
                End Select
            Else
                ' Same bounds over 365 (31/365, 59/365, ...). Example: y = 1522 is in year 5,
                ' which is common, with f = 61/365.25 ≈ 0.167; that lies past 59/365 ≈ 0.1616, so
                ' month 3.
                Select Case (f)
                    Case Is <= 0.08493151!
                        c = 1
                    Case Is <= 0.16164383!
                        c = 2
                    Case Is <= 0.24657534!
                        c = 3
                    Case Is <= 0.32876712!
                        c = 4
                    Case Is <= 0.41369864!
                        c = 5
                    Case Is <= 0.4958904!
                        c = 6
                    Case Is <= 0.58082193!
                        c = 7
                    Case Is <= 0.6657534!
                        c = 8
                    Case Is <= 0.7479452!
                        c = 9
                    Case Is <= 0.83287674!
                        c = 10
                    Case Is <= 0.9150685!
                        c = 11
                    Case Is <= 1
                        c = 12
                End Select
            End If
        End If
        Return (c)
    End Function

    ''' <summary>
    ''' Uses the same year, leap flag and month bands as month2, then scales f's place inside its
    ''' band to that month's length: day = Int((f − start) / width × length) + 1. y = 0 and positive
    ''' multiples of 1461 give 31; other multiples give 1.
    ''' </summary>
    Function day2(ByRef y As Integer) As Short 'return the corresponding day(*)
        Dim f, f1 As Single, a As Integer, b As Short
        If y = 0 Then Return (31)
        If y > 0 Then f = y / 365.25 - Int(y / 365.25)
        If y < 0 Then f = Math.Abs(y) / 365.25 - Int(Math.Abs(y) / 365.25)
        If f = 0 Then
            If y / 365.25 > 1 Then a = y / 365.25 : Return (31)
            If y = 0 Then a = 1 Else a = y / 365.25
            Return (1)
        Else
            If y / 365.25 >= 0 Then
                a = Int(y / 365.25) + 1
                If Math.Abs(a) / 400 = Int(Math.Abs(a) / 400) Then
                    b = 1
                ElseIf Math.Abs(a) / 100 = Int(Math.Abs(a) / 100) Then
                    b = 0
                ElseIf Math.Abs(a) / 4 = Int(Math.Abs(a) / 4) Then
                    b = 1
                Else
                    b = 0
                End If
            Else 'y/365.25<0
                If y / 365.25 = Int(y / 365.25) Then a = Int(y / 365.25) : Return (1)
                a = Int(y / 365.25)
                ' For a negative year only divisibility of |a| − 1 by 4 sets the leap flag.
                If (Math.Abs(a) - 1) / 4 = (Int((Math.Abs(a) - 1) / 4)) Then
                    b = 1
                Else
                    b = 0
                End If
            End If
            If y < 0 Then f = 1 - f
            If b = 1 Then
                Select Case (f)
                    Case Is <= 0.08469945!
                        f1 = f / 0.08469945355191257 * 31
                    Case Is <= 0.16393442!
                        f1 = (f - 0.08469945355191257) / 0.07923497267759562 * 29
                    Case Is <= 0.24863388!
                        f1 = (f - 0.16393442622950818) / 0.08469945355191258 * 31
                    Case Is <= 0.3306011!
                        f1 = (f - 0.24863387978142076) / 0.08196721311475408 * 30
                    Case Is <= 0.41530055!
                        f1 = (f - 0.33060109289617484) / 0.0846994535519126 * 31
                    Case Is <= 0.49726775!
                        f1 = (f - 0.41530054644808745) / 0.08196721311475408 * 30
                    Case Is <= 0.58196723!
                        f1 = (f - 0.4972677595628415) / 0.08469945355191255 * 31
                    Case Is <= 0.6666667!
                        f1 = (f - 0.5819672131147541) / 0.08469945355191255 * 31
                    Case Is <= 0.74863386!
                        f1 = (f - 0.6666666666666666) / 0.08196721311475419 * 30
                    Case Is <= 0.8333333!
                        f1 = (f - 0.7486338797814208) / 0.08469945355191255 * 31
                    Case Is <= 0.91530055!
                        f1 = (f - 0.8333333333333334) / 0.08196721311475408 * 30
                    Case Is <= 1
                        f1 = (f - 0.9153005464480874) / 0.08469945355191255 * 31
                End Select
            Else
                Select Case (f)
                    Case Is <= 0.08493151!
                        f1 = f / 0.08493150684931507 * 31
                    Case Is <= 0.16164383!
                        f1 = (f - 0.08493150684931507) / 0.07671232876712329 * 28
                    Case Is <= 0.24657534!
                        f1 = (f - 0.16164383561643836) / 0.08493150684931505 * 31
                    Case Is <= 0.32876712!
                        f1 = (f - 0.2465753424657534) / 0.0821917808219178 * 30
                    Case Is <= 0.41369864!
                        f1 = (f - 0.3287671232876712) / 0.08493150684931511 * 31
                    Case Is <= 0.4958904!
                        f1 = (f - 0.4136986301369863) / 0.0821917808219178 * 30
                    Case Is <= 0.58082193!
                        f1 = (f - 0.4958904109589041) / 0.084931506849315 * 31
                    Case Is <= 0.6657534!
                        f1 = (f - 0.5808219178082191) / 0.08493150684931516 * 31
                    Case Is <= 0.7479452!
                        f1 = (f - 0.6657534246575343) / 0.0821917808219178 * 30
                    Case Is <= 0.83287674!
                        f1 = (f - 0.7479452054794521) / 0.08493150684931505 * 31
                    Case Is <= 0.9150685!
                        f1 = (f - 0.8328767123287671) / 0.0821917808219178 * 30
                    Case Is <= 1
                        f1 = (f - 0.915068493150685) / 0.08493150684931505 * 31
                End Select
            End If
            ' Example: y = 1522 falls in the March band of a common year: (0.16701 − 0.16164) /
            ' 0.08493 × 31 ≈ 1.96, so day 2.
            Return (Int(f1) + 1)
        End If
    End Function

    Function registri() As Integer 'modification prog(f7) 12-2006
        Return 20073007
    End Function

    ''' <summary>
    ''' Drops the last digit of n and subtracts one: 42 gives 4 − 1 = 3, and 100 gives 9.
    ''' </summary>
    Function revsiga(ByRef n As Short) As Short 'convertion function
        Dim x As Short : x = (n Mod 10) : revsiga = (n - x) / 10 - 1
    End Function
    ''' <summary>
    ''' Last digit of n; Mod keeps n's sign.
    ''' </summary>
    Function revsigb(ByRef n As Short) As Short
        revsigb = (n Mod 10)
    End Function

    ''' <summary>
    ''' Three-letter month name: English spellings when lg is "A", French ones for any other lg, and
    ''' "***" for a month outside 1–12.
    ''' </summary>
    Function moslit(ByRef monat As Short, ByRef lg As String) As String
        If (lg) <> "A" Then
            Select Case (monat)
                Case 1
                    moslit = "jan"
                Case 2
                    moslit = "fev"
                Case 3
                    moslit = "mar"
                Case 4
                    moslit = "avr"
                Case 5
                    moslit = "mai"
                Case 6
                    moslit = "jun"
                Case 7
                    moslit = "jul"
                Case 8
                    moslit = "aou"
                Case 9
                    moslit = "sep"
                Case 10
                    moslit = "oct"
                Case 11
                    moslit = "nov"
                Case 12
                    moslit = "dec"
                Case Else
                    moslit = "***"
            End Select
        Else
            Select Case (monat)
                Case 1
                    moslit = "jan"
                Case 2
                    moslit = "feb"
                Case 3
                    moslit = "mar"
                Case 4
                    moslit = "apr"
                Case 5
                    moslit = "may"
                Case 6
                    moslit = "jun"
                Case 7
                    moslit = "jul"
                Case 8
                    moslit = "aug"
                Case 9
                    moslit = "sep"
                Case 10
                    moslit = "oct"
                Case 11
                    moslit = "nov"
                Case 12
                    moslit = "dec"
                Case Else
                    moslit = "***"
            End Select
        End If
    End Function

    ''' <summary>
    ''' With q = pve / (16 × cores), finds the first whole number suite ≥ q and returns q's signed
    ''' distance to its nearest whole number. The result lies in [0, 0.5] when q is nearer suite − 1
    ''' (ties go down) and in (−0.5, 0) when it is nearer suite. Example: q = 2.5 gives 0.5 and q =
    ''' 2.75 gives −0.25. A q above hliu matches no suite and returns 0; q ≤ 0.5, negatives
    ''' included, returns q itself.
    ''' </summary>
    Function xady(ByRef pve As Single, ByRef hliu As Short, ByRef cores As Single) As Single 'converting function
        Dim suite As Short
        For suite = 1 To (hliu)
            If pve / (16 * cores) <= suite Then
                If (suite - pve / (16 * cores)) >= 0.5 Then
                    xady = pve / (16 * cores) - (suite - 1) : Exit For
                Else
                    xady = pve / (16 * cores) - suite : Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns 1 for a leap year and 0 otherwise; 0 gives 0, and a positive aan uses the full
    ''' 4/100/400 rule.
    ''' </summary>
    Function day3(ByRef aan As Integer) As Short
        Dim fd As Integer
        If aan = 0 Then day3 = 0 : Return (day3)
        If aan > 0 Then
            If (aan / 4 <> Int(aan / 4)) Or ((aan / 100 <> Int(aan / 100)) Xor (aan / 400 <> Int(aan / 400))) Then
                fd = 0
            Else
                fd = 1
            End If
        Else
            ' A negative aan first becomes Int(aan / 365.25) + 1, and being ByRef this value
            ' replaces the caller's variable. Example: −400 becomes −1, and |−1| − 1 = 0 is
            ' divisible by 4, so the result is 1.
            aan = Int(aan / 365.25) + 1
            If (Math.Abs(aan) - 1) / 4 = (Int((Math.Abs(aan) - 1) / 4)) Then
                fd = 1
            Else
                fd = 0
            End If
        End If
        day3 = fd
    End Function
End Class
