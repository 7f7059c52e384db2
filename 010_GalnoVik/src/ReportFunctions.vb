' Shared WPF helpers for drawing report graphics: percentages, colour tints and blends, polar
' points and angle normalisation, text drawing and measuring, and thousands separators. No state
' is kept between calls. GetPointPolar converts its angle with ConvDegreeToRadian. DrawText and
' GetTextSize both build their typeface with getTypeFaceFromFont, so the same font, size and
' bold/italic flags measure and draw alike.
Imports System.Windows
Imports System.Windows.Media

Class ReportFunctions

    Public Shared Function GetPercentage(ByVal value As Double, ByVal maxValue As Double, Optional ByVal numDecimals As Integer = 0) As Double
        Try

            ' A zero or negative value or maximum gives 0, and nothing caps the result at 100; 45
            ' of 60 with one decimal gives 75.0.
            If value > 0 And maxValue > 0 Then
                Return Math.Round((value / maxValue) * 100, numDecimals)
            Else
                Return 0
            End If

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each channel moves toward 255 by its own fraction: 0 keeps the channel, 1 makes it 255. With
    ''' R = 100 and RValue = 0.5, 100 + 155 * 0.5 = 177.5, which the Byte conversion rounds to even,
    ''' giving 178. A result outside 0 to 255 makes the conversion throw OverflowException. Alpha is
    ''' always 255, so any transparency in baseColor is dropped.
    ''' </summary>
    Public Shared Function TintColor(ByVal baseColor As Color, ByVal RValue As Double, ByVal GValue As Double, ByVal BValue As Double) As Color
        Dim _color As New Color
        _color.A = 255
        _color.R = CType(baseColor.R + ((255 - baseColor.R) * RValue), Byte)
        _color.G = CType(baseColor.G + ((255 - baseColor.G) * GValue), Byte)
        _color.B = CType(baseColor.B + ((255 - baseColor.B) * BValue), Byte)
        Return _color
    End Function

    ''' <summary>
    ''' Same calculation as TintColor, with one fraction for all three channels.
    ''' </summary>
    Public Shared Function LightenColor(ByVal baseColor As Color, ByVal value As Double) As system.Windows.Media.Color
        Dim _color As New Color
        _color.A = 255
        _color.R = CType(baseColor.R + ((255 - baseColor.R) * value), Byte)
        _color.G = CType(baseColor.G + ((255 - baseColor.G) * value), Byte)
        _color.B = CType(baseColor.B + ((255 - baseColor.B) * value), Byte)
        Return _color
    End Function

    ''' <summary>
    ''' Each channel is multiplied by value, so 0.5 turns 200 into 100. A value that pushes any
    ''' channel past 255 throws OverflowException on the Byte conversion.
    ''' </summary>
    Public Shared Function DarkenColor(ByVal baseColor As Color, ByVal value As Double) As Color
        Dim _color As New Color
        _color.A = 255
        _color.R = CType(baseColor.R * value, Byte)
        _color.G = CType(baseColor.G * value, Byte)
        _color.B = CType(baseColor.B * value, Byte)
        Return _color
    End Function

    ''' <summary>
    ''' The angle is in degrees, with 0 along +X and 90 along +Y. WPF's Y axis points down, so
    ''' positive angles turn clockwise on screen. From (10,10), distance 5 at 90 degrees gives about
    ''' (10,15).
    ''' </summary>
    Public Shared Function GetPointPolar(ByVal startPoint As Point, ByVal distance As Double, ByVal angle As Double) As Point
        Dim _angle As Double = ConvDegreeToRadian(angle)
        Dim _point As New Point
        _point.X = startPoint.X + (distance * System.Math.Cos(_angle))
        _point.Y = startPoint.Y + (distance * System.Math.Sin(_angle))
        Return _point
    End Function

    ''' <summary>
    ''' Returns the signed turn from angle1 to angle2 in the range -180 to 180 for inputs within one
    ''' turn. 350 to 10 gives -340 + 360 = 20, and 10 to 350 gives 340 - 360 = -20.
    ''' </summary>
    Public Shared Function GetDeflectionAngle(ByVal angle1 As Double, ByVal angle2 As Double) As Double

        Dim angStart As Double = angle1
        Dim angEnd As Double = angle2

        angEnd = angEnd - angStart

        If angEnd < 0 Then
            angEnd = angEnd + 360
        End If
        If angEnd > 180 Then
            angEnd = angEnd - 360
        End If

        Return angEnd
    End Function

    ''' <summary>
    ''' Returns the positive sweep from start to end, 0 up to below 360. 300 to 60 gives -240 + 360
    ''' = 120, and equal angles give 0, not 360.
    ''' </summary>
    Public Shared Function GetSweepAngle(ByVal sweepStartAngle As Double, ByVal sweepEndAngle As Double) As Double
        Dim angStart As Double = sweepStartAngle
        Dim angEnd As Double = sweepEndAngle
        angEnd = angEnd - angStart
        angStart = 0

        If angEnd < 0 Then
            angEnd = angEnd + 360
        End If
        Return angEnd
    End Function

    Public Shared Function ConvDegreeToRadian(ByVal angle As Double) As Double
        Return (angle * System.Math.PI) / 180.0
    End Function

    Public Shared Function ConvRadianToDegree(ByVal radian As Double) As Double
        Return (radian / System.Math.PI) * 180
    End Function

    ' =====================================================================
    ' FORMATTED TEXT ROUTINES -------------------------------------------------
    ' ---------------------------------------------------------------------
    Public Shared Sub DrawText(ByRef dc As DrawingContext, ByVal point As Point, ByVal text As String, ByVal size As Double, ByVal alignment As ReportHorizontalTextAlignment, ByVal color As Color, Optional ByVal font As String = "Arial", Optional ByVal bold As Boolean = False, Optional ByVal italic As Boolean = False, Optional ByVal underline As Boolean = False)
        Dim brush As New SolidColorBrush(color)
        ' point is the text origin. The chosen alignment sets how the line sits relative to
        ' point's X.
        Dim formattedText As New FormattedText(text, System.Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont(font, bold, italic), size, brush)

        ' The underline covers the whole string.
        If underline Then formattedText.SetTextDecorations(TextDecorations.Underline)

        Select Case alignment
            Case ReportHorizontalTextAlignment.Left
                formattedText.TextAlignment = TextAlignment.Left
            Case ReportHorizontalTextAlignment.Right
                formattedText.TextAlignment = TextAlignment.Right
            Case ReportHorizontalTextAlignment.Center
                formattedText.TextAlignment = TextAlignment.Center
        End Select

        dc.DrawText(formattedText, point)
    End Sub

    Public Shared Function GetTextSize(ByVal text As String, ByVal size As Double, Optional ByVal font As String = "Arial", Optional ByVal bold As Boolean = False, Optional ByVal italic As Boolean = False, Optional ByVal underline As Boolean = False) As Size
        Dim formattedText As New FormattedText(text, System.Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont(font, bold, italic), size, New SolidColorBrush(Colors.Black))
        Try
            ' Width includes trailing spaces, so "A " measures wider than "A" and padded text
            ' lines up with what DrawText draws.
            Return New Size(formattedText.WidthIncludingTrailingWhitespace, formattedText.Height)
        Catch ex As Exception
            Return New Size(0, 0)
        End Try
    End Function

    Public Shared Function getTypeFaceFromFont(ByVal fontFamily As String, ByVal bold As Boolean, ByVal italic As Boolean) As Typeface
        Dim fontStyle As New FontStyle
        Dim fontWeight As New FontWeight

        If italic Then fontStyle = FontStyles.Italic Else fontStyle = FontStyles.Normal
        If bold Then fontWeight = FontWeights.Bold Else fontWeight = FontWeights.Normal

        ' Only bold and italic vary the typeface. The stretch is always Normal, and the family
        ' name is passed through as given.
        Return New System.Windows.Media.Typeface(New System.Windows.Media.FontFamily(fontFamily), fontStyle, fontWeight, FontStretches.Normal)
    End Function

    ' =====================================================================
    ' COMMA / DECIMAL INSERT ROUTINE ----------------------------------------------
    ' ---------------------------------------------------------------------
    Public Shared Function InsertNumCommas(ByVal number As Double, Optional ByVal numDecimals As Integer = 0) As String
        ' Example: 1234567.891 with 2 decimals becomes "1234567.89", then "1,234,567.89". The
        ' number is written with a "." in every culture, as the commas below assume.
        Dim numString As String = Math.Round(number, numDecimals).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Dim numLength As Integer = numString.Length
        Dim decPosition As Integer
        Dim show As Integer
        Dim firstDigit As Integer = 1

        ' When the string starts with "-", the sign's position is skipped, so "-123" never becomes
        ' "-,123".
        If numString.StartsWith("-") Then firstDigit = 2

        ' LastIndexOf returns -1 when there is no decimal point, and then the whole string counts
        ' as the integer part.
        decPosition = numString.LastIndexOf(".")
        If decPosition >= 0 And decPosition < numLength Then
            numLength = decPosition
        End If

        ' ----------------------------------------------------------
        ' insert values (starting at decimal place and working to left)
        ' ----------------------------------------------------------
        For i = numLength To 1 Step -1
            show = show + 1

            If show = 3 And i > firstDigit Then
                numString = numString.Insert(i - 1, ",")
                show = 0
            End If
        Next

        Return numString
    End Function


    ' =====================================================================
    ' COLOR FUCNTIONS ----------------------------------------------
    ' ---------------------------------------------------------------------
    Public Shared Function GetDynamicColor(ByVal color1 As Color, ByVal color2 As Color, ByVal value As Double, ByVal maxValue As Double) As Color

        ' A zero value or zero maximum returns color1 unchanged, which also avoids dividing by
        ' zero.
        If value = 0 Then Return color1
        If maxValue = 0 Then Return color1

        ' Channels blend linearly from color1 at 0 to color2 at maxValue. Blending black to
        ' (200,100,0) at 25 of 100 uses 0.25 and gives (50,25,0). A value above the maximum or
        ' below 0 extrapolates, and the clamps below hold each channel in 0 to 255.
        Dim blendPercent As Double = value / maxValue
        Dim rVal, bVal, gVal As Integer
        ' CInt widens the Byte to Integer before subtracting, so a negative difference such as 50
        ' - 200 stays -150 instead of overflowing a Byte. The Double product is rounded to even
        ' when stored in the Integer.
        rVal = (CInt(color2.R) - color1.R) * blendPercent
        rVal = rVal + color1.R
        gVal = (CInt(color2.G) - color1.G) * blendPercent
        gVal = gVal + color1.G
        bVal = (CInt(color2.B) - color1.B) * blendPercent
        bVal = bVal + color1.B

        If rVal < 0 Then rVal = 0
        If rVal > 255 Then rVal = 255
        If gVal < 0 Then gVal = 0
        If gVal > 255 Then gVal = 255
        If bVal < 0 Then bVal = 0
        If bVal > 255 Then bVal = 255

        ' The clamped channels fit Byte, and alpha is always 255.
        Return Color.FromArgb(255, rVal, gVal, bVal)
    End Function

End Class
