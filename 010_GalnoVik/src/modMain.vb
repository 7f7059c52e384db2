''' <summary>
''' The report-wide values the builders read by bare name: the current settings, the page margins
''' in inches, and the money and colour conversions (as 003's modMain holds them, here typed to
''' this part's ReportSettings).
''' </summary>
Module modMain

    ''' <summary>
    ''' CalculateReport points this at the document's ReportSettings before anything is built.
    ''' </summary>
    Friend Settings As New ReportSettings
    Friend LeftMargin As Double = 0.5
    Friend RightMargin As Double = 0.5
    Friend TopMargin As Double = 0.75
    Friend BottomMargin As Double = 0.5
    Friend FooterHeight As Double = 0.5

    ''' <summary>
    ''' Uses the current culture's currency format, e.g. "$1,234.50" under en-US.
    ''' </summary>
    Public Function convToMoney(ByVal moneyValue As Double) As String
        Return String.Format("{0:c}", moneyValue)
    End Function

    ''' <summary>
    ''' Copies alpha, red, green and blue unchanged from the WPF colour type to the GDI one.
    ''' </summary>
    Public Function convColor(ByVal color As System.Windows.Media.Color) As Global.System.Drawing.Color
        Return Global.System.Drawing.Color.FromArgb(color.A, color.R, color.G, color.B)
    End Function

End Module
