' Holds shared report state and small helpers. The module keeps the global Settings, margin and
' default-font values, a currency formatter, and colour converters that go both ways between WPF
' and GDI+ colours. ReportFunctions measures text with WPF FormattedText, using
' getTypeFaceFromFont to build the typeface, and adds thousands separators to numbers.
Option Explicit On
Option Strict On

Imports System.Windows.Xps
Imports System.Windows.Media

Module modMain

    ''' <summary>
    ''' ReportPage.StopPage reads PaperOrientation and PaperSize from this shared instance to size
    ''' every page. It must be filled in before pages are finished.
    ''' </summary>
    Friend Settings As New ReportSettings
    Friend LeftMargin As Double = 0.5
    Friend RightMargin As Double = 0.5
    Friend TopMargin As Double = 0.75
    Friend BottomMargin As Double = 0.5
    Friend FooterHeight As Double = 0.5

    Friend defaultFont As String = "Arial"
    Friend defaultFontSize As Double = 0.125

    Public Function convToMoney(ByVal moneyValue As Double) As String
        Dim strMoney As String

        ' The "c" format follows the current culture. For example, 1234.5 gives "$1,234.50" under
        ' en-US.
        strMoney = String.Format("{0:c}", moneyValue)

        Return strMoney
    End Function

    Public Function convColor(ByVal color As System.Windows.Media.Color) As System.Drawing.Color
        Dim newClr As System.Drawing.Color

        ' Alpha, red, green and blue are copied byte for byte, so a round trip through both
        ' overloads returns the same colour.
        newClr = System.Drawing.Color.FromArgb(color.A, color.R, color.G, color.B)

        Return newClr
    End Function

    Public Function convColor(ByVal color As System.Drawing.Color) As System.Windows.Media.Color
        Dim newClr As System.Windows.Media.Color

        newClr = System.Windows.Media.Color.FromArgb(color.A, color.R, color.G, color.B)

        Return newClr
    End Function

End Module

Friend Class ReportFunctions

    Public Shared Function GetTextSize(ByVal text As String, ByVal size As Double, Optional ByVal font As String = "Arial", Optional ByVal bold As Boolean = False, Optional ByVal italic As Boolean = False, Optional ByVal underline As Boolean = False) As System.Windows.Size
        Dim fText As New System.Windows.Media.FormattedText(text, System.Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, getTypeFaceFromFont(font, bold, italic), size, New SolidColorBrush(System.Windows.Media.Colors.Black))
        Dim textSize As System.Windows.Size

        Try
            ' WidthIncludingTrailingWhitespace counts trailing spaces, so "ab  " measures wider
            ' than "ab". Height covers every line when the text contains line breaks. Any failure
            ' yields a 0×0 size.
            textSize = New System.Windows.Size(fText.WidthIncludingTrailingWhitespace, fText.Height)
        Catch ex As Exception
            textSize = New System.Windows.Size(0, 0)
        End Try

        Return textSize
    End Function

    Public Shared Function getTypeFaceFromFont(ByVal fontFamily As String, ByVal bold As Boolean, ByVal italic As Boolean) As System.Windows.Media.Typeface
        Dim fStyle As New System.Windows.FontStyle
        Dim fWeight As New System.Windows.FontWeight

        If italic Then
            fStyle = System.Windows.FontStyles.Italic
        Else
            fStyle = System.Windows.FontStyles.Normal
        End If

        If bold Then
            fWeight = System.Windows.FontWeights.Bold
        Else
            fWeight = System.Windows.FontWeights.Normal
        End If

        ' The family is looked up by name, and the stretch is always Normal.
        Dim newTypeface As New System.Windows.Media.Typeface(New System.Windows.Media.FontFamily(fontFamily), fStyle, fWeight, System.Windows.FontStretches.Normal)

        Return newTypeface
    End Function

    Public Shared Function InsertNumCommas(ByVal number As Double, Optional ByVal numDecimals As Integer = 0) As String
        Dim decPos, i, digitCount As Integer
        ' Rounding comes first, and invariant culture makes '.' the decimal mark no matter the
        ' user's locale. This is why the search below looks only for '.'.
        Dim numStr As String = Math.Round(number, numDecimals).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Dim intLength As Integer = numStr.Length

        decPos = numStr.LastIndexOf(".")
        ' When there is no '.', intLength stays the full length and every character is scanned.
        If decPos >= 0 And decPos < intLength Then
            intLength = decPos
        End If

        ' The loop walks the integer digits from right to left. A comma goes to the right of index
        ' i-2, which leaves the positions still to be visited unchanged. For 1234567.891 with 2
        ' decimals, "1234567.89" becomes "1234,567.89" and then "1,234,567.89".
        For i = intLength To 1 Step -1
            digitCount += 1
            ' The IsDigit test keeps a comma from landing after a minus sign, so -123 stays
            ' "-123".
            If digitCount = 3 And i > 1 AndAlso Char.IsDigit(numStr(i - 2)) Then
                numStr = numStr.Insert(i - 1, ",")
                digitCount = 0
            End If
        Next i

        Return numStr
    End Function

End Class
