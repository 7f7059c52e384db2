Option Explicit On
Option Strict On

''' <summary>
''' Space in inches between a cell's text and its left and right edges.
''' </summary>
Public Class ReportTableCellPadding

    Public Left As Double = 0.05
    Public Right As Double = 0.05

End Class
