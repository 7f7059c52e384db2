' Defines orientation and alignment choices plus ReportSettings. ReportSettings holds the paper
' orientation and size that ReportPage uses for every page.
Option Explicit On
Option Strict On

Imports System.Drawing.Printing

Public Enum ReportPaperOrientation
    Portrait
    Landscape
End Enum

Public Enum ReportHorizontalTextAlignment
    Left
    Center
    Right
End Enum

Public Enum ReportTextAlignment
    BottomLeft
    BottomCenter
    BottomRight

    MiddleLeft
    MiddleCenter
    MiddleRight

    TopLeft
    TopCenter
    TopRight
End Enum

Public Class ReportSettings

    Public PaperOrientation As ReportPaperOrientation
    Public PaperSize As Drawing.SizeF

End Class
