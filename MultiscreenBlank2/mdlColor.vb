' Converts colors between RGB and an integer HSL scale, where hue runs 0–360 and saturation and
' lightness run 0–255, and derives new colors from that conversion: darkened, lightened, blended,
' hue-matched, inverted and readable-text colors. ResolveColor is the main entry point. It parses
' a color string that may be a function expression (blend, alpha, lighten, match_hue, invert,
' readable, coalesce), space-separated numbers, a CSS-like rgb/argb/rgba/hsl/hsla/gray form, hex
' or a color name, and calls itself on each argument so expressions can nest.
' ReplaceCurFunctionalDelimeter splits those arguments by changing only the top-level commas, and
' IntFraction turns each numeric argument into the integer scale the caller asks for.
Option Explicit On

Module mdlColor
    Public IsDarkTheme As Boolean

    ''' <summary>
    ''' Takes 0–255 channels and returns hue in degrees with saturation and lightness on 0–255. Pure
    ''' red (255,0,0) gives max 1 and min 0, so L is 0.5, S is 1/(1+0) = 1 and H is 0, which yields
    ''' Hue 0, Saturation 255 and Lightness CInt(127.5) = 128.
    ''' </summary>
    Public Sub RGBtoHSL(ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer, ByRef Hue As Integer, ByRef Saturation As Integer, ByRef Lightness As Integer)
        'https://en.wikipedia.org/wiki/HSL_and_HSV#From_RGB
        Dim var_R As Double = Red / 255    'RGB Values from 0 to 255
        Dim var_G As Double = Green / 255
        Dim var_B As Double = Blue / 255

        ' These go through the Double overloads, because the arguments are Doubles.
        Dim var_Max As Double = Max(var_R, var_G, var_B)    'Max. value of RGB
        Dim var_Min As Double = Min(var_R, var_G, var_B)    'Min. value of RGB

        ' Lightness is the midpoint of the largest and smallest channel; H and S only start with
        ' that value and are set again below.
        Dim H As Double = (var_Max + var_Min) / 2   'Calculation result will be overwritten below
        Dim S As Double = (var_Max + var_Min) / 2
        Dim L As Double = (var_Max + var_Min) / 2

        If var_Max = var_Min Then ' This is a gray, no chroma.
            H = 0       ' Hue
            S = 0       '  Saturation
        Else
            Dim del_Max As Double = var_Max - var_Min           'Delta RGB value

            ' At or below mid lightness the spread is divided by max+min, and above it by
            ' 2-max-min, so S stays within 0..1 at both ends of the lightness range.
            S = IIf(L > 0.5, del_Max / (2 - var_Max - var_Min), del_Max / (var_Max + var_Min))

            'Hue calculation
            Select Case var_Max
                ' Select Case takes the first equal case, so when two channels tie for the
                ' maximum, red wins over green and green over blue.
                Case var_R
                    ' Adding 6 when green is below blue keeps the red sector's hue non-negative.
                    ' For example, (255,0,128) gives -0.502+6 = 5.498, which divides to 0.916 and
                    ' becomes about 330 degrees.
                    H = (var_G - var_B) / del_Max + IIf(var_G < var_B, 6, 0)
                Case var_G
                    H = (var_B - var_R) / del_Max + 2
                Case var_B
                    H = (var_R - var_G) / del_Max + 4
            End Select

            'Scale hue to the range 0 to 1
            H /= 6
        End If

        ' CInt rounds to the nearest integer, with halves going to the even value, so round trips
        ' can drift by one unit.
        Hue = CInt(H * 360)
        Saturation = CInt(S * 255)  'HSV uses 0-100, but HSL uses 0-255
        Lightness = CInt(L * 255)   'HSV uses 0-100, but HSL uses 0-255

    End Sub

    ''' <summary>
    ''' Inputs are clamped first, so out-of-range hue, saturation or lightness never throws. Hue 0,
    ''' saturation 255 and lightness 128 give L = 0.502, var_2 = 1 and var_1 = 0.004, which produces
    ''' (255,1,1); pure red does not round-trip exactly.
    ''' </summary>
    Public Sub HSLtoRGB(ByVal Hue As Integer, ByVal Saturation As Integer, ByVal Lightness As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer)
        'https://en.wikipedia.org/wiki/HSL_and_HSV#HSL_to_RGB
        Dim H As Double = ToBounds(Hue, 0, 360) / 360     'Convert value to percentage 0 to 1
        Dim S As Double = ToBounds(Saturation, 0, 255) / 255
        Dim L As Double = ToBounds(Lightness, 0, 255) / 255

        Dim var_R As Double
        Dim var_G As Double
        Dim var_B As Double

        ' Zero saturation means a gray, so each channel equals the lightness and hue is ignored.
        If S = 0 Then
            var_R = L     'List percentage: a gray has its lightness in each channel
            var_G = L
            var_B = L
        Else
            ' var_2 and var_1 are the upper and lower channel levels that hue2rgb interpolates
            ' between.
            Dim var_2 As Double = IIf(L < 0.5, L * (1 + S), (L + S) - (S * L))
            Dim var_1 As Double = 2 * L - var_2

            ' Red samples the hue circle one third ahead and blue one third behind; hue2rgb wraps
            ' the values that fall outside 0..1.
            var_R = hue2rgb(var_1, var_2, H + (1 / 3))
            var_G = hue2rgb(var_1, var_2, H)
            var_B = hue2rgb(var_1, var_2, H - (1 / 3))
        End If

        ' The final clamp keeps rounding from producing a value outside 0..255.
        Red = ToBounds(CInt(var_R * 255), 0, 255)
        Green = ToBounds(CInt(var_G * 255), 0, 255)
        Blue = ToBounds(CInt(var_B * 255), 0, 255)

    End Sub

    ''' <summary>
    ''' Color.FromArgb with three components makes the result fully opaque.
    ''' </summary>
    Public Function HSLtoColor(ByVal H As Integer, ByVal S As Integer, ByVal L As Integer) As Color
        Dim myR, myG, myB As Integer

        HSLtoRGB(H, S, L, myR, myG, myB)

        Return Color.FromArgb(myR, myG, myB)

    End Function

    ''' <summary>
    ''' Keeps hue and saturation and mirrors lightness around the midpoint. Lightness 200 becomes
    ''' 55, and white (255) becomes black. The source alpha is not carried over.
    ''' </summary>
    Public Function GetDarkColor(ByVal Color As Color) As Color
        Dim Hue, Saturation, Lightness As Integer

        RGBtoHSL(Color.R, Color.G, Color.B, Hue, Saturation, Lightness)
        Lightness = 255 - Lightness

        Return HSLtoColor(Hue, Saturation, Lightness)

    End Function

    ''' <summary>
    ''' Piecewise ramp over the hue position t. It rises from p to q in the first sixth, stays at q
    ''' until one half, falls back to p by two thirds, then stays at p. t is wrapped by one step
    ''' only, so it must lie within -1..2; the callers' H±1/3 with H in 0..1 meets this.
    ''' </summary>
    Private Function hue2rgb(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Double
        If t < 0 Then t += 1
        If t > 1 Then t -= 1
        If (t < (1 / 6)) Then Return p + (q - p) * 6 * t
        If (t < 0.5) Then Return q
        If (t < (2 / 3)) Then Return p + (q - p) * ((2 / 3) - t) * 6
        Return p
    End Function

    ''' <summary>
    ''' Returns the largest argument, starting from the first element and replacing it with any
    ''' larger value.
    ''' </summary>
    Public Function Max(ParamArray Numbers() As Double) As Double
        Dim lngIdx As Integer, lngMax As Integer
        Dim Num As Double

        lngIdx = -1
        lngIdx = LBound(Numbers)

        If lngIdx = -1 Then
            Max = 0
            Exit Function
        End If

        lngMax = UBound(Numbers)
        Max = Numbers(lngIdx)
        For lngIdx = lngIdx To lngMax
            Num = Numbers(lngIdx)
            If Num > Max Then
                Max = Num
            End If
        Next
    End Function

    ''' <summary>
    ''' Integer overload; RGBtoHSL's Double arguments resolve to the Double overload below.
    ''' </summary>
    Public Function Min(ParamArray Numbers() As Integer) As Integer
        Dim lngIdx As Integer, lngMin As Integer
        Dim Num As Integer

        lngIdx = -1
        lngIdx = LBound(Numbers)

        If lngIdx = -1 Then
            Min = 0
            Exit Function
        End If

        lngMin = UBound(Numbers)
        Min = Numbers(lngIdx)
        For lngIdx = lngIdx To lngMin
            Num = Numbers(lngIdx)
            If Num < Min Then
                Min = Num
            End If
        Next
    End Function

    ' without integer type clarification
    Public Function Min(ParamArray Numbers() As Double) As Double
        ' Same scan as the Integer version, carried out on Doubles.
        Dim lngIdx As Integer, lngMin As Integer
        Dim Num As Double

        lngIdx = -1
        lngIdx = LBound(Numbers)

        If lngIdx = -1 Then
            Min = 0
            Exit Function
        End If

        lngMin = UBound(Numbers)
        Min = Numbers(lngIdx)
        For lngIdx = lngIdx To lngMin
            Num = Numbers(lngIdx)
            If Num < Min Then
                Min = Num
            End If
        Next
    End Function

    ''' <summary>
    ''' Inclusive clamp: values in Min..Max pass through, and values outside return the nearer
    ''' bound.
    ''' </summary>
    Public Function ToBounds(ByVal Value As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer
        If Value < Min Then
            Return Min
        ElseIf Value > Max Then
            Return Max
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' Alpha is ignored. With Compact, each channel whose two hex digits are equal is written with
    ''' one digit, so (&amp;H33,&amp;HAA,&amp;HFF) gives "#3AF"; if any channel differs, all six
    ''' digits are written.
    ''' </summary>
    Public Function ColorToHTML(ByVal Color As Color, Optional ByVal Compact As Boolean = False) As String
        Dim buffer As String

        If Compact And (Color.R And &HF) = (Color.R And &HF0) >> 4 _
          And (Color.G And &HF) = (Color.G And &HF0) >> 4 _
          And (Color.B And &HF) = (Color.B And &HF0) >> 4 Then
            ' Channel \ 16 is the high hex digit, which equals the low one here.
            buffer = "#" & Hex(Color.R \ 16) & Hex(Color.G \ 16) & Hex(Color.B \ 16)
        Else
            ' Hex omits leading zeros, so As2Digit pads, for example 10 → "A" → "0A".
            buffer = "#" & As2Digit(Hex(Color.R)) & As2Digit(Hex(Color.G)) & As2Digit(Hex(Color.B))
        End If

        Return buffer

    End Function

    ''' <summary>
    ''' On Error Resume Next makes a failing statement skip ahead instead of throwing, so a
    ''' malformed argument usually leaves retColor at Color.Empty or at a partly built value.
    ''' </summary>
    Public Function ResolveColor(ByVal ColorStr As String) As Color
        'returns color in HTML standard

        On Error Resume Next

        Dim retColor As Color = Color.Empty

        ' Returning Nothing for a Structure gives the default Color, which equals Color.Empty;
        ' blend and coalesce test for exactly that.
        If ColorStr = "" Then ' Early return
            Return Nothing
        End If

        ' The prefix checks go through LCase, so function names match regardless of case.
        If LCase(Left(ColorStr, 6)) = "blend(" Then
            ' Swapping one character for another keeps the length, so Len(ColorStr) still gives
            ' the span. Mid from 7 skips "blend(", and Len-7 drops the closing ")". For
            ' "blend(red,rgb(0,0,255),64)" the parts are "red", "rgb(0,0,255)" and "64".
            Dim buffer As String = ReplaceCurFunctionalDelimeter(ColorStr, ",", "|")
            Dim x() As String = Split(Mid(buffer, 7, Math.Max((Len(ColorStr) - 7), 0)), "|")

            If x.Length < 2 Then
                Return Nothing
            End If

            Dim String1, String2, String3 As String
            String1 = Trim(x(0))
            String2 = Trim(x(1))
            String3 = ""
            If x.Length > 2 Then
                String3 = Trim(x(2))
            End If

            If String1 = "" Or String2 = "" Then
                Return Nothing
            End If

            ' The third argument is Color1's weight out of 255; when it is missing, 128 gives a
            ' near-even mix.
            Dim BlendAmount As Integer = CInt(Val(String3))
            If String3 = "" Then BlendAmount = 128

            Dim Color1, Color2 As Color
            Color1 = ResolveColor(String1)
            Color2 = ResolveColor(String2)

            ' If either side fails to resolve, the whole blend resolves to empty.
            If Color1 = Color.Empty Or Color2 = Color.Empty Then
                Return Nothing
            End If

            retColor = BlendColors(Color1, Color2, CByte(BlendAmount))

        ElseIf LCase(Left(ColorStr, 6)) = "alpha(" Then
            ' alpha(amount, color): the amount goes through IntFraction, so "0.5" and "50%" both
            ' give CInt(127.5) = 128. A missing amount means 255.
            Dim x() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ",", "|"), 7, Len(ColorStr) - 7), "|")

            Dim AlphaValue As Integer
            Dim Color1 As Color

            Dim String1, String2 As String
            String1 = Trim(x(0))
            String2 = Trim(x(1))

            If String1 = "" Then String1 = "255"
            If String2 = "" Then String2 = "0"

            AlphaValue = IntFraction(String1, 255)
            Color1 = ResolveColor(String2)

            ' Keeps the base color's RGB and replaces only its alpha.
            retColor = Color.FromArgb(AlphaValue, Color1)

        ElseIf LCase(Left(ColorStr, 8)) = "lighten(" Then
            ' lighten(amount, color): the amount is added to HSL lightness, and "0.1" becomes 26.
            ' A negative integer darkens; HSLtoRGB clamps the sum.
            Dim x() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ",", "|"), 9, Len(ColorStr) - 9), "|")

            Dim Value As Integer
            Dim Color1 As Color

            Dim String1, String2 As String

            String1 = Trim(x(0))
            String2 = Trim(x(1))

            If String1 = "" Then String1 = "0"
            If String2 = "" Then String2 = "0"

            Color1 = ResolveColor(String2)
            Value = IntFraction(String1, 255)

            retColor = LightenColor(Color1, Value)

        ElseIf LCase(Left(ColorStr, 10)) = "match_hue(" Then
            ' match_hue(base, source): the first argument supplies saturation and lightness, and
            ' the second supplies the hue.
            Dim x() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ",", "|"), 11, Len(ColorStr) - 11), "|")

            Dim Color1, Color2 As Color

            Dim String1, String2 As String

            String1 = Trim(x(0))
            String2 = Trim(x(1))

            If String1 = "" Then String1 = "0"
            If String2 = "" Then String2 = "0"

            Color1 = ResolveColor(String1)
            Color2 = ResolveColor(String2)

            retColor = MatchColorHue(Color1, Color2)

        ElseIf LCase(Left(ColorStr, 7)) = "invert(" Then
            ' invert(color): each RGB channel is flipped and the result is opaque.
            Dim x() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ",", "|"), 8, Len(ColorStr) - 8), "|")

            Dim Color1 As Color
            Dim String1 As String

            String1 = Trim(x(0))
            If String1 = "" Then String1 = "0"

            Color1 = ResolveColor(String1)

            retColor = InvertColor(Color1)

        ElseIf LCase(Left(ColorStr, 9)) = "readable(" Then
            ' readable(background) yields black or white text. ToLBound keeps the Mid length from
            ' going negative on a too-short string.
            Dim x() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ",", "|"), 10, ToLBound(Len(ColorStr) - 10, 0)), "|")

            Dim Color1 As Color
            Dim String1 As String

            String1 = Trim(x(0))
            If String1 = "" Then String1 = "0"

            Color1 = ResolveColor(String1)

            retColor = GetReadableTextColor(Color1)

        ElseIf LCase(Left(ColorStr, 9)) = "coalesce(" Then
            ' coalesce(first, second): second is resolved only when first resolves to Color.Empty,
            ' and with one argument it falls back to "empty".
            Dim x() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ",", "|"), 10, ToLBound(Len(ColorStr) - 10, 0)), "|")

            Dim Color1, Color2 As Color
            Dim String1, String2 As String

            String1 = Trim(x(0))
            String2 = ""
            If x.Length > 1 Then
                String2 = Trim(x(1))
            End If
            If String1 = "" Then String1 = "empty"
            If String2 = "" Then String2 = "empty"

            Color1 = ResolveColor(String1)
            If Color1 = Color.Empty Then
                Color2 = ResolveColor(String2)
                retColor = Color2
            Else
                retColor = Color1
            End If

        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "\d{1,3} \d{1,3} \d{1,3} \d{1,3}") Then
            ' RGB Normal Space delim with Alpha first (ARGB)
            Dim x() As String = Split(ColorStr, " ")
            ' Four space-separated numbers are read as alpha, red, green, blue, so "128 255 0 0"
            ' is half-transparent red. This test must come before the three-number one, because a
            ' four-number string also matches that unanchored pattern.
            retColor = Color.FromArgb(x(0), x(1), x(2), x(3))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "\d{1,3} \d{1,3} \d{1,3}") Then
            ' RGB Normal Space delim (RGB)
            Dim x() As String = Split(ColorStr, " ")
            retColor = Color.FromArgb(x(0), x(1), x(2))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "^gray\(([0-9]+(\%|(\.[0-9]+))?)\)$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' gray(v): Mid from 6 drops "gray(" and ")". One value sets all three channels, so
            ' "50%" gives (128,128,128).
            Dim x As String = Mid(ColorStr, 6, Len(ColorStr) - 6)
            retColor = Color.FromArgb(IntFraction(x, 255, False), IntFraction(x, 255, False), IntFraction(x, 255, False))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "^rgb\(([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\)$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Dim x() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' FavorFraction is False here, so a bare "1" means channel value 1 and not full
            ' intensity.
            retColor = Color.FromArgb(IntFraction(x(0), 255, False), IntFraction(x(1), 255, False), IntFraction(x(2), 255, False))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "^argb\(([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\)$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Dim x() As String = Split(Mid(ColorStr, 6, Len(ColorStr) - 6), ",")
            ' argb puts alpha first and treats it like the color channels, so "1" is alpha 1.
            retColor = Color.FromArgb(IntFraction(x(0), 255, False), IntFraction(x(1), 255, False), IntFraction(x(2), 255, False), IntFraction(x(3), 255, False))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "^rgba\(([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\)$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Dim x() As String = Split(Mid(ColorStr, 6, Len(ColorStr) - 6), ",")
            ' rgba puts alpha last with FavorFraction True, so "1" is fully opaque;
            ' rgba(255,0,0,0.5) gives alpha 128.
            retColor = Color.FromArgb(IntFraction(x(3), 255, True), IntFraction(x(0), 255, False), IntFraction(x(1), 255, False), IntFraction(x(2), 255, False))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "^hsl\(([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\)$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Dim x() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' Hue is scaled to 360, so "50%" or "0.5" both become 180 degrees.
            retColor = HSLtoColor(IntFraction(x(0), 360, False), IntFraction(x(1), 255, False), IntFraction(x(2), 255, False))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColorStr, "^hsla\(([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\,\s*([0-9]+(\%|(\.[0-9]+))?)\)$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Dim x() As String = Split(Mid(ColorStr, 6, Len(ColorStr) - 6), ",")
            retColor = Color.FromArgb(IntFraction(x(3), 255, True), HSLtoColor(IntFraction(x(0), 360, False), IntFraction(x(1), 255, False), IntFraction(x(2), 255, False)))
        ElseIf Left(ColorStr, 1) = "#" Then
            retColor = HTMLToColor(ColorStr)
        ElseIf ColorStr.ToLower() = "random" Then
            ' Rnd is in [0,1), so each channel is a rounded value from 0 to 255.
            retColor = Color.FromArgb(CInt(Rnd() * 255), CInt(Rnd() * 255), CInt(Rnd() * 255))
        ElseIf ColorStr.ToLower() = "aerobase" Then
            ' Reads the Windows desktop colorization value, an integer ARGB stored for the current
            ' user.
            Dim buffer As Object = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\DWM", "ColorizationColor", Nothing)
            If Not buffer Is Nothing Then
                ' OR with &HFF000000 forces alpha to 255. GetValue opens and closes the key; with no
                ' key or no value, ActiveCaption is used.
                retColor = Color.FromArgb(Integer.Parse(CStr(buffer)) Or &HFF000000%)
            Else
                retColor = SystemColors.ActiveCaption
            End If
        Else
            ' Anything else is treated as a known color name through Color.FromName.
            retColor = Color.FromName(ColorStr)
        End If

        Return retColor

    End Function

    ''' <summary>
    ''' Tracks parenthesis depth and swaps OldDelim only at depth 1, the inside of the outermost
    ''' call. "blend(a,rgb(1,2,3),9)" becomes "blend(a|rgb(1,2,3)|9)". Characters are compared one
    ''' at a time, so only a one-character OldDelim can match.
    ''' </summary>
    Public Function ReplaceCurFunctionalDelimeter(ByVal strText As String, Optional ByVal OldDelim As String = ",", Optional ByVal NewDelim As String = "|") As String
        Dim c As String
        Dim strEnd As String
        Dim InFunction As Integer
        Dim i As Integer

        strEnd = "" : InFunction = 0

        For i = 1 To Len(strText)
            c = Mid$(strText, i, 1)
            Select Case c
                Case "("
                    InFunction = InFunction + 1
                Case ")"
                    InFunction = InFunction - 1
                Case OldDelim
                    If InFunction = 1 Then c = NewDelim
            End Select
            strEnd = strEnd & c
        Next i

        ReplaceCurFunctionalDelimeter = strEnd

    End Function

    ''' <summary>
    ''' BlendAmount is Color1's weight out of 255: 255 gives Color1, 0 gives Color2. Black over
    ''' white at 128 gives (0*128+255*127)/255 = 127 per channel.
    ''' </summary>
    Public Function BlendColors(ByVal Color1 As Color, ByVal Color2 As Color, Optional ByVal BlendAmount As Byte = 128) As Color
        ' This function blend the Color1 with Color2 and returns it blend color.
        Dim Color1A As Integer = Color1.A, Color1R As Integer = Color1.R, Color1G As Integer = Color1.G, Color1B As Integer = Color1.B
        Dim Color2A As Integer = Color2.A, Color2R As Integer = Color2.R, Color2G As Integer = Color2.G, Color2B As Integer = Color2.B
        Dim OutputA, OutputR, OutputG, OutputB As Integer

        ' A fully transparent side takes the other side's RGB, so blending with it fades only
        ' alpha and its own RGB does not tint the result.
        If Color1A = 0 Then ' Fully transparent (compatibility with early versions)
            Color1R = Color2R
            Color1G = Color2G
            Color1B = Color2B
        ElseIf Color2A = 0 Then
            Color2R = Color1R
            Color2G = Color1G
            Color2B = Color1B
        End If

        ' The largest product sum is 255*255, well within Integer range; CInt rounds the quotient.
        OutputA = CInt(((Color1A * BlendAmount) + (Color2A * (255 - BlendAmount))) / 255)
        OutputR = CInt(((Color1R * BlendAmount) + (Color2R * (255 - BlendAmount))) / 255)
        OutputG = CInt(((Color1G * BlendAmount) + (Color2G * (255 - BlendAmount))) / 255)
        OutputB = CInt(((Color1B * BlendAmount) + (Color2B * (255 - BlendAmount))) / 255)

        Return Color.FromArgb(OutputA, OutputR, OutputG, OutputB)

    End Function

    ''' <summary>
    ''' The output is opaque. A gray Color2 has hue 0, so it passes on the red hue; a gray Color1
    ''' has saturation 0 and stays gray whatever the hue.
    ''' </summary>
    Public Function MatchColorHue(ByVal Color1 As Color, ByVal Color2 As Color) As Color
        Dim Hue1 As Integer, Saturation1 As Integer, Lightness1 As Integer
        Dim Hue2 As Integer, Saturation2 As Integer, Lightness2 As Integer
        Dim OutputH, OutputS, OutputL As Integer

        ' The result takes its hue from Color2 and its saturation and lightness from Color1.
        RGBtoHSL(Color1.R, Color1.G, Color1.B, Hue1, Saturation1, Lightness1)
        RGBtoHSL(Color2.R, Color2.G, Color2.B, Hue2, Saturation2, Lightness2)

        ' Use Color2 H value for Color1 (Color1 in Hue now matches Color2)
        OutputH = Hue2
        OutputS = Saturation1
        OutputL = Lightness1

        Return HSLtoColor(OutputH, OutputS, OutputL)

    End Function

    ''' <summary>
    ''' Amount is added to lightness, and HSLtoRGB clamps the sum, so lightness 200 plus 100
    ''' saturates at white and a large negative amount reaches black.
    ''' </summary>
    Public Function LightenColor(ByVal Color1 As Color, ByVal Amount As Integer) As Color
        Dim OutputH, OutputS, OutputL As Integer

        RGBtoHSL(Color1.R, Color1.G, Color1.B, OutputH, OutputS, OutputL)

        Return HSLtoColor(OutputH, OutputS, OutputL + Amount)

    End Function

    Public Function InvertColor(ByVal src As Color) As Color
        ' The source alpha is not carried over; the inverted color is opaque.
        Return Color.FromArgb(255 - (src.R), 255 - (src.G), 255 - (src.B))
    End Function

    Public Function HTMLToColor(ByVal txtHTML As String) As Color
        ' Convert a string like 808080 to the correct Color. ByVal we 
        ' are using the standard HTML encoding to determine the color.

        Dim strHTML As String = txtHTML, RedVal As String, GreenVal As String
        Dim BlueVal As String, Red As Integer, Green As Integer, Blue As Integer

        If (Left$(strHTML, 1) = "#") Then
            strHTML = Right$(strHTML, Len(strHTML) - 1)
        End If

        ' Three-digit shorthand doubles each digit, so "3AF" becomes "33AAFF" before the pairs are
        ' read.
        If Len(strHTML) = 3 Then
            Dim a, b, c As String

            a = Mid$(strHTML, 1, 1)
            b = Mid$(strHTML, 2, 1)
            c = Mid$(strHTML, 3, 1)

            strHTML = a & a & b & b & c & c
        End If

        RedVal = "&H" & Mid$(strHTML, 1, 2)
        GreenVal = "&H" & Mid$(strHTML, 3, 2)
        BlueVal = "&H" & Mid$(strHTML, 5, 2)

        ' Val reads the "&H" prefix as hex. Mid past the end returns "", and Val then gives 0, so
        ' short strings yield zero channels.
        Red = CInt(Val(RedVal))
        Green = CInt(Val(GreenVal))
        Blue = CInt(Val(BlueVal))

        Return Color.FromArgb(Red, Green, Blue)

    End Function

    ''' <summary>
    ''' Computes a weighted brightness from the channels and picks white text on dark backgrounds
    ''' and black on light ones. Gray 128 is below the default Bias of 180, so it gets white; yellow
    ''' (255,255,0) scores 226 and gets black. A Bias of -1 selects the default.
    ''' </summary>
    Public Function GetReadableTextColor(ByVal BackColor As Color, Optional ByVal Bias As Integer = -1) As Color
        If Bias = -1 Then Bias = 180
        ' Empty and Transparent backgrounds are treated as light and get black text.
        If BackColor = Color.Empty Then Return Color.Black
        If BackColor = Color.Transparent Then Return Color.Black
        Dim l = CInt(BackColor.R * 0.299 + BackColor.G * 0.587 + BackColor.B * 0.114)
        If l < Bias Then
            Return Color.White
        Else
            Return Color.Black
        End If
    End Function

    ''' <summary>
    ''' A decimal point means a fraction of Max, so "0.25" gives CInt(63.75) = 64. A percent sign
    ''' means a percentage of Max, so "50%" with Max 360 gives 180. A plain integer is used as
    ''' written, except that a bare "1" with FavorFraction means Max. "1.0" takes the decimal path
    ''' and becomes Max.
    ''' </summary>
    Public Function IntFraction(ByVal Expression As String, Optional ByVal Max As Integer = 255, Optional ByVal FavorFraction As Boolean = False) As Integer
        Expression = Trim(Expression) ' Clear whitespace
        Dim Result As Integer
        If Expression.Contains(".") Then
            Result = CInt(Double.Parse(Expression) * Max)
        ElseIf Expression.Contains("%") Then
            Result = Integer.Parse(Expression.Substring(0, Expression.IndexOf("%")))
            Result = CInt((Result / 100) * Max)
        Else
            Result = Integer.Parse(Expression)
            If Result = 1 And FavorFraction Then Result = Max
        End If
        ' Only the upper end is capped; negative results pass through.
        If Result > Max Then Result = Max
        Return Result
    End Function


    ''' <summary>
    ''' One-sided clamp that only raises values below Min.
    ''' </summary>
    Public Function ToLBound(ByVal Value As Integer, ByVal Min As Integer) As Integer
        If Value < Min Then
            Return Min
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' One-sided clamp that only lowers values above Max.
    ''' </summary>
    Public Function ToUBound(ByVal Value As Integer, ByVal Max As Integer) As Integer
        If Value > Max Then
            Return Max
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' Rescales v from 0..OldMax to 0..NewMax and rounds with Math.Round, where halves go to even;
    ''' 128 on 255 becomes 50.196 → 50 on 100.
    ''' </summary>
    Public Function Normalize(ByVal v As Double, OldMax As Integer, NewMax As Integer) As Double
        Normalize = v
        Normalize = Normalize / OldMax
        Normalize = Normalize * NewMax
        Normalize = Math.Round(Normalize)
    End Function

    ''' <summary>
    ''' Pads only to two characters; longer strings come back unchanged.
    ''' </summary>
    Public Function As2Digit(ByVal number As String) As String
        If Len(number) = 0 Then Return "00"
        If Len(number) = 1 Then Return "0" & number
        Return number
    End Function

    ''' <summary>
    ''' Always writes the six-digit form and ignores alpha, matching ColorToHTML without Compact.
    ''' </summary>
    Public Function ConvertColorHTML(ByVal Color As Color) As String
        Dim ColorHTML As String

        ColorHTML = "#" & As2Digit(Hex(Color.R)) & As2Digit(Hex(Color.G)) & As2Digit(Hex(Color.B))

        Return ColorHTML

    End Function

End Module
