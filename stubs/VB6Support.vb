' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library, not to be had
' here): the Support functions (Format, twips, font changes, SetDefault, GetItemString) and
' FixedLengthString, with the members the program calls. Written from its callers.
Imports System.Text.RegularExpressions

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Private m_TwipsX, m_TwipsY As Single

        ''' <summary>
        ''' VB6 Format: hands on to Strings.Format, but for what VB6 does otherwise: a style of
        ''' string placeholders (@ &amp;), a string that is no number (left as it is), a date style on
        ''' a number (a count of days) and the decimal point kept by "0.##" when no decimal shows
        ''' ("5.").
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If Style Is Nothing Then Style = ""
            If TypeOf Expression Is String Then
                Dim s As String = CStr(Expression)
                If Style.IndexOfAny("@&".ToCharArray()) >= 0 Then Return FormatString(s, Style)
                If Not IsNumeric(s) Then Return s
                Expression = CDbl(s)
            End If
            If Regex.IsMatch(Style, "^[hnsdmyHNSDMY:/ -]*[hnsdmyHNSDMY][hnsdmyHNSDMY:/ -]*$") Then
                If Not TypeOf Expression Is Date Then Expression = Date.FromOADate(CDbl(Expression))
                ' to the nearest second, as VB6 dates
                Dim t As Long = CDate(Expression).Ticks + TimeSpan.TicksPerSecond \ 2
                Expression = New Date(t - t Mod TimeSpan.TicksPerSecond)
                Dim f As String = Style.ToLowerInvariant()
                ' VB6 h is the 24-hour hour and n the minute; m is the month unless with a time.
                If f.IndexOfAny("hns".ToCharArray()) >= 0 Then f = f.Replace("h", "H").Replace("n", "m") Else f = f.Replace("m", "M")
                Return CDate(Expression).ToString(f)
            End If
            Dim r As String = Strings.Format(Expression, Style)
            Dim sep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            If Regex.IsMatch(Style, "^[#0,]*\.#+$") AndAlso Not r.Contains(sep) Then r &= sep
            Return r
        End Function

        ' @ takes a character or a space, &amp; a character or nothing, filled from the right; what
        ' the string has beyond the placeholders comes first, as in VB6.
        Private Function FormatString(ByVal s As String, ByVal style As String) As String
            Dim r As New System.Text.StringBuilder()
            Dim k As Integer = s.Length
            Dim i As Integer = style.Length - 1
            Do While i >= 0
                Dim c As Char = style(i)
                If i > 0 AndAlso style(i - 1) = "\"c Then
                    r.Insert(0, c)
                    i -= 1
                ElseIf c = "@"c OrElse c = "&"c Then
                    If k > 0 Then
                        k -= 1
                        r.Insert(0, s(k))
                    ElseIf c = "@"c Then
                        r.Insert(0, " "c)
                    End If
                Else
                    r.Insert(0, c)
                End If
                i -= 1
            Loop
            Return s.Substring(0, k) & r.ToString()
        End Function

        ' Twips per pixel of the screen, from its real resolution (1440 twips to the inch).
        Private Sub ReadScreen()
            If m_TwipsX > 0 Then Return
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                m_TwipsX = 1440.0! / g.DpiX
                m_TwipsY = 1440.0! / g.DpiY
            End Using
        End Sub

        Public Function TwipsPerPixelX() As Single
            ReadScreen()
            Return m_TwipsX
        End Function

        Public Function TwipsPerPixelY() As Single
            ReadScreen()
            Return m_TwipsY
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixelX()
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixelY()
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixelX()
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixelY()
        End Function

        Public Function FontChangeName(ByVal CurrentFont As Font, ByVal Name As String) As Font
            Return New Font(Name, CurrentFont.Size, CurrentFont.Style, CurrentFont.Unit)
        End Function

        Public Function FontChangeSize(ByVal CurrentFont As Font, ByVal Size As Single) As Font
            Return New Font(CurrentFont.FontFamily, Size, CurrentFont.Style, CurrentFont.Unit)
        End Function

        Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Bold, Bold)
        End Function

        Public Function FontChangeItalic(ByVal CurrentFont As Font, ByVal Italic As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Italic, Italic)
        End Function

        Public Function FontChangeUnderline(ByVal CurrentFont As Font, ByVal Underline As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Underline, Underline)
        End Function

        Private Function FontChangeStyle(ByVal f As Font, ByVal bit As FontStyle, ByVal onoff As Boolean) As Font
            If onoff Then Return New Font(f, f.Style Or bit)
            Return New Font(f, f.Style And Not bit)
        End Function

        ''' <summary>The VB6 Default property: the button becomes (or stops being) its form's AcceptButton.</summary>
        Public Sub SetDefault(ByVal Btn As Button, ByVal Value As Boolean)
            Dim f As Form = Btn.FindForm()
            If f Is Nothing Then Return
            If Value Then
                f.AcceptButton = Btn
            ElseIf f.AcceptButton Is Btn Then
                f.AcceptButton = Nothing
            End If
        End Sub

        Public Function GetItemString(ByVal List As ListBox, ByVal Index As Integer) As String
            Return List.GetItemText(List.Items(Index))
        End Function

    End Module

    ''' <summary>A VB6 String * n: Value is always n characters, padded with spaces or cut.</summary>
    Public Class FixedLengthString
        Private m_Value As String

        Public Sub New(ByVal MaxChars As Integer)
            ' A VB6 fixed-length string starts as n null characters.
            m_Value = New String(ChrW(0), MaxChars)
        End Sub

        Public Property Value As String
            Get
                Return m_Value
            End Get
            Set(ByVal v As String)
                m_Value = (v & Space(m_Value.Length)).Substring(0, m_Value.Length)
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_Value
        End Function
    End Class

End Namespace
