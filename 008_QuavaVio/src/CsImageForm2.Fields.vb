Imports System.Windows
Imports System.Windows.Media

Partial Public Class CsImageForm2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private gripIndex As Integer = -1
    ''' <summary>
    ''' A raw pixel count: 20000000 pixels is, for example, a 5000 by 4000
    ''' image.
    ''' </summary>
    Private maxWarningPixels = 20000000
    Private maxImageFiles As Integer = 100

    Private WithEvents canvas As New Controls.Canvas
    Private canvasBackgroundRect As New Shapes.Rectangle
    Private WithEvents drawingHost As New CsDrawingHost
    Private WithEvents mainVisual As New DrawingVisual
    Private bdv As New DrawingVisual       'background visual
    Private dv As New DrawingVisual
    Private cdv As New DrawingVisual       'calibration extents grid and point snap

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the component list throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
