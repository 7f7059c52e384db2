Option Explicit On
Option Strict On

''' <summary>
''' The font used to draw and measure text. Sizes are in inches, like the rest of the page.
''' </summary>
Public Class ReportFontStyle

    Public Font As String = defaultFont
    Public Size As Double = defaultFontSize
    Public Bold As Boolean
    Public Italic As Boolean
    Public Underline As Boolean
    Public Color As System.Windows.Media.Color = System.Windows.Media.Colors.Black
    Public HorizonalAlignment As ReportHorizontalTextAlignment = ReportHorizontalTextAlignment.Left

    Public Sub New()
    End Sub

    Public Sub New(ByVal fontName As String, ByVal fontSize As Double)
        Font = fontName
        Size = fontSize
    End Sub

    Public Function GetTextSize(ByVal text As String) As System.Windows.Size
        Return ReportFunctions.GetTextSize(text, Size, Font, Bold, Italic, Underline)
    End Function

End Class
