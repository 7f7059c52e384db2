' Describes a hatch pattern as a set of line segments and renders it in two ways. Update uses the
' pattern's colours, thickness and scale to draw a WPF DrawingVisual, and GetThumbnail draws a
' tiled GDI+ bitmap. Both read Lines afresh, so HatchVisual shows Lines only as they were at the
' last Update. Clone copies the name, description and lines, then calls Update so the copy's
' visual is already drawn.
Imports System.Collections.ObjectModel
Imports System.Windows.Media

Public Structure CsHatchPatternLine

    Public Point1 As Windows.Point
    Public Point2 As Windows.Point

    Function Clone() As CsHatchPatternLine
        Dim l As New CsHatchPatternLine
        l.Point1 = New Windows.Point(Point1.X, Point1.Y)
        l.Point2 = New Windows.Point(Point2.X, Point2.Y)
        Return l
    End Function

End Structure

Public Class CsHatchPattern

#Region "Members"
    Private pHatchName As String
    Private pDescription As String
    ''' <summary>
    ''' Starts at 1 because Update divides the thickness by it, and a zero scale would give an
    ''' infinite Double pen width.
    ''' </summary>
    Private pHatchScale As Double = 1
    Private pHatchColor As Color
    Private pHatchBackgroundColor As Color
    Private pHatchThickness As Double
    Private pLines As New Collection(Of CsHatchPatternLine)

    ''' <summary>
    ''' Created once and reused: each Update redraws into this same visual rather than replacing it.
    ''' </summary>
    Private dv As New System.Windows.Media.DrawingVisual

#End Region

#Region "Properties"

    Public Property HatchName() As String
        Get
            Return pHatchName
        End Get
        Set(value As String)
            pHatchName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return pDescription
        End Get
        Set(value As String)
            pDescription = value
        End Set
    End Property

    Public Property HatchScale() As Double
        Get
            Return pHatchScale
        End Get
        Set(value As Double)
            pHatchScale = value
        End Set
    End Property

    Public Property HatchColor As Color
        Get
            Return pHatchColor
        End Get
        Set(value As Color)
            pHatchColor = value
        End Set
    End Property

    Public Property HatchBackgroundColor As Color
        Get
            Return pHatchBackgroundColor
        End Get
        Set(value As Color)
            pHatchBackgroundColor = value
        End Set
    End Property

    Public Property HatchThickness() As Double
        Get
            Return pHatchThickness
        End Get
        Set(value As Double)
            pHatchThickness = value
        End Set
    End Property

    Public Property Lines() As Collection(Of CsHatchPatternLine)
        Get
            Return pLines
        End Get
        Set(value As Collection(Of CsHatchPatternLine))
            pLines = value
        End Set
    End Property

    Public ReadOnly Property HatchVisual As DrawingVisual
        Get
            Return dv
        End Get
    End Property

#End Region

#Region "New"
    Sub New()

    End Sub
#End Region

#Region "Functions"

    Function Clone() As CsHatchPattern
        Dim nhp As New CsHatchPattern
        nhp.HatchName = HatchName
        nhp.Description = Description
        For Each l As CsHatchPatternLine In Lines
            nhp.Lines.Add(l.Clone)
        Next
        nhp.Update()
        Return nhp
    End Function

    Function GetThumbnail(Optional ByVal size As Integer = 40) As System.Drawing.Bitmap
        Dim g As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim bmp As System.Drawing.Bitmap

        Dim graphic As System.Drawing.Graphics


        bmp = New System.Drawing.Bitmap(size, size, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        ' Integer conversion of a Double quotient rounds to even, so size 40 gives 20 and size 41
        ' (20.5) also gives 20.
        Dim r As Integer = size / 2

        graphic = System.Drawing.Graphics.FromImage(bmp)

        graphic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High
        graphic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        graphic.Clear(System.Drawing.Color.White)

        Dim p1 As System.Drawing.Point
        Dim p2 As System.Drawing.Point

        ' x takes 0 and r, and y takes size and r, which draws a 2x2 grid of r-sized tiles. Y is
        ' subtracted so pattern Y points upward. With size 40 and r 20, point (0.5, 0.5) in the
        ' first tile lands at pixel (10, 30).
        For x = 0 To r Step r
            For y As Integer = size To 0 + r Step -r
                For Each l As CsHatchPatternLine In Lines
                    p1 = New System.Drawing.Point(x + l.Point1.X * (r), y - l.Point1.Y * (r))
                    p2 = New System.Drawing.Point(x + l.Point2.X * (r), y - l.Point2.Y * (r))
                    graphic.DrawLine(g, p1, p2)
                Next
            Next
        Next


        ' Only the Graphics and pen are released here, and the caller owns the returned bitmap.
        graphic.Dispose()
        g.Dispose()

        Return bmp
    End Function

    Sub Update()
        ' Width is thickness divided by scale, so a thickness of 2 at scale 4 gives a pen 0.5
        ' units wide.
        Dim pen As New Pen(New SolidColorBrush(HatchColor), HatchThickness / HatchScale)
        Dim brush As New SolidColorBrush(HatchBackgroundColor)

        pen.DashCap = PenLineCap.Square
        pen.StartLineCap = PenLineCap.Square
        pen.EndLineCap = PenLineCap.Square

        pen.MiterLimit = 1.5
        ' An empty dash array gives a solid stroke.
        pen.DashStyle = New DashStyle(New DoubleCollection, 0)

        ' RenderOpen discards the visual's earlier content, and nothing drawn appears until Close
        ' is called below.
        Dim dc As Windows.Media.DrawingContext = HatchVisual.RenderOpen
        For Each l As CsHatchPatternLine In Lines
            dc.DrawLine(pen, l.Point1, l.Point2)
        Next
        dc.Close()

    End Sub

#End Region

End Class
