Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' Draws the rubber-band polyline being measured, a circle at each vertex, a length label on each
''' segment and, from three points on, a total-length label past the last point.
''' </summary>
Public Class CsMeasure

    Public Points As New PointCollection
    Public dv As New DrawingVisual
    Private tdv As New DrawingVisual
    Public Measurement As Double '<<< Total length of all line segments (ie. polyline length)
    Private dimText As String = ""
    Private Path As New PathGeometry
    Private TextPath As New PathGeometry    '<<< The path containing only the dimension text (ie. the numbers)
    Private TotalTextPath As New PathGeometry   '<<< The path containing the total length dimension text.


    '<<< 1/22/13 init global font used for textpath
    Private textFont As String = "Arial"
    ''' <summary>
    ''' Worked out once per instance for textFont, so changing textFont later leaves sf as it was.
    ''' </summary>
    Private sf As Double = modCAD.GetTextScaleFactor(textFont, False, False)


    Public Sub New()
        ' tdv is a child of dv, so whatever it holds is shown and removed along with dv.
        dv.Children.Add(tdv)
    End Sub

    Private Function getTextSize(ByVal text As String) As Size
        Dim textSize As Size

        Return textSize
    End Function

    Private Function getLineFigure(startPoint, endPoint) As PathFigure
        Dim line As New LineSegment
        Dim pathF As New PathFigure

        pathF.StartPoint = startPoint
        line.Point = endPoint

        pathF.Segments.Add(line)

        Return pathF
    End Function

    Public Sub Update(ByVal transScale As Double)
        Dim offset As Double = 2.0#
        Dim rb_Color As Color = RubberBandColor
        ' Sizes are divided by transScale so they stay the same on screen at any zoom, e.g.
        ' transScale 2 gives 4.5-unit text that still shows 9 px high.
        Dim ptnTextSz = 9 / transScale '<<< Dimension text height
        Dim ptnTotalTextSz = 11 / transScale
        Dim dimOffset As Double = 9 / transScale '<<<distance from line to measure number (text)

        Dim pathF As New PathFigure
        Dim polySeg As New PolyLineSegment

        Dim dc As DrawingContext = dv.RenderOpen
        Dim tdc As DrawingContext = tdv.RenderOpen

        ' Fresh geometries each call; AddGeometry only appends, so reusing them would stack old
        ' labels.
        Path = New PathGeometry '<<< reset...
        TextPath = New PathGeometry
        TotalTextPath = New PathGeometry

        Dim rPen As New Pen(New SolidColorBrush(rb_Color), offset / transScale)
        Dim tPen As New Pen(Brushes.Black, 0.5 / transScale)
        Dim ttPen As New Pen(Brushes.Black, 0.5 / transScale)
        Dim tPaleteBrush As New Pen(Brushes.Blue, 1 / transScale)

        Dim tBrush As Brush = New SolidColorBrush(Colors.Blue)
        Dim rBrush As Brush = New SolidColorBrush(rubberbandColor)
        Dim circleBrush As New SolidColorBrush(Color.FromArgb(50, 0, 0, 255))

        Dim ptRadius As Double = 5 / transScale


        '*** Draw lines ***

        If Points.Count >= 2 Then
            For i = 0 To Points.Count - 1
                If i = 0 Then
                    pathF.StartPoint = Points.Item(i)
                Else
                    polySeg.Points.Add(Points.Item(i))
                End If
            Next
            pathF.Segments.Add(polySeg)
            Path.Figures.Add(pathF)
            dc.DrawGeometry(Nothing, rPen, Path)
        End If


        '*** Draw Circles ***
        For i = 0 To Points.Count - 1
            dc.DrawEllipse(circleBrush, tPaleteBrush, Points.Item(i), ptRadius, ptRadius)
        Next


        '*** Measurement text ***
        Measurement = 0
        If Points.Count >= 2 Then
            Dim radians As Double
            Dim textRotate As Double
            Dim pt1, pt2, ptMid, ptText As Point

            Dim lineLength As Double
            Dim sAngle As String = "" '<<< svarAngle
            Dim templineLength, totallineLength As Double
            Dim totalLength As String
            Dim textBox As FormattedText

            For i = 0 To Points.Count - 2
                pt1 = Points.Item(i)
                pt2 = Points.Item(i + 1)

                ptMid = New Point(((pt2.X - pt1.X) / 2) + pt1.X, ((pt2.Y - pt1.Y) / 2) + pt1.Y)
                radians = getAngle(pt1, pt2)
                lineLength = getDistance(pt1, pt2)

                ' Holds the segment length rounded to 2 places, e.g. 12.3456 becomes "12.35",
                ' turned into text with the current culture.
                sAngle = Math.Round(lineLength, 2)

                totallineLength += lineLength
                Measurement = totallineLength

                ' getAngle is compared against 90/270/360, so it is in degrees. Segments pointing
                ' leftward (90 to 270) are turned 180 and offset to the other side so labels never
                ' read upside down, e.g. 135 gives -45, wrapped to 315.
                If (radians >= 0 And radians < 90) Or (radians >= 270 And radians <= 360) Then 'When the angle is between 0 and 90 or 270 and 360 degrees
                    ptText = getPointPolar(ptMid, dimOffset, radians + 90) 'Offsets the text +90 degrees
                    'the angle will be used for text rotation here
                    textRotate = radians
                Else 'when angle is between 90 and 270 degrees
                    ptText = getPointPolar(ptMid, dimOffset, radians - 90) 'Offset the text -90 degrees
                    textRotate = radians - 180
                    If textRotate < 0 Then textRotate += 360
                End If

                ' With only two points the single label is also the total, so it gets the larger
                ' total size and the rubber-band colour, and no separate total label is drawn.
                If Points.Count = 2 Then
                    textBox = New FormattedText( _
                    sAngle, _
                    Globalization.CultureInfo.CurrentCulture, _
                    FlowDirection.LeftToRight, _
                    getTypeFaceFromFont(textFont, False, False), ptnTotalTextSz * sf, _
                    Brushes.Black)
                Else
                    textBox = New FormattedText( _
                    sAngle, _
                    Globalization.CultureInfo.CurrentCulture, _
                    FlowDirection.LeftToRight, _
                    getTypeFaceFromFont(textFont, False, False), ptnTextSz * sf, _
                    Brushes.Black)
                End If

                ' Built once only to measure its bounds, then rebuilt shifted by -width/2 and
                ' -height, e.g. 40x10 text starts at (-20,-10), centring it on its anchor.
                Dim textPathGeo As GeometryGroup = textBox.BuildGeometry(New Point(0, 0)) 'Gets geometry including point locations, sized at 0,0
                Dim textPathPt As New Point 'These are the offsets
                textPathPt.X -= (textPathGeo.Bounds.Width / 2)
                textPathPt.Y -= textPathGeo.Bounds.Height

                textPathGeo = textBox.BuildGeometry(textPathPt) 'This gets the final geometry including the offsets

                'Transforms the path
                Dim trGroup As New TransformGroup() 'Add transforms here then add this to the transform property
                ' Order matters: moving to (X, -Y) first lets the flip land the text on ptText
                ' with its glyphs mirrored vertically; rotation runs last, about ptText, so the
                ' anchor stays put.
                Dim translate As New TranslateTransform(ptText.X, -ptText.Y) 'Places final polygon at pointAtPosOffset
                Dim flipTransform As New ScaleTransform(1, -1) 'Flips so it's not upside down
                Dim rotate As New RotateTransform(textRotate, ptText.X, ptText.Y) 'Rotate the path to the proper angle


                trGroup.Children.Add(translate)
                trGroup.Children.Add(flipTransform)
                trGroup.Children.Add(rotate)

                textPathGeo.Transform = trGroup

                TextPath.AddGeometry(textPathGeo)

            Next

            If Points.Count = 2 Then

                ' A white halo, 3/transScale wide around the glyphs, is filled before the text so
                ' labels stay readable over lines.
                Dim bgTextPath As PathGeometry = TextPath.GetWidenedPathGeometry(New Pen(Brushes.Black, 3 / transScale))

                dc.DrawGeometry(Brushes.White, Nothing, bgTextPath)

                dc.DrawGeometry(rBrush, tPen, TextPath)

            Else

                Dim bgTextPath As PathGeometry = TextPath.GetWidenedPathGeometry(New Pen(Brushes.Black, 3 / transScale))

                dc.DrawGeometry(Brushes.White, Nothing, bgTextPath)

                dc.DrawGeometry(tBrush, tPen, TextPath)

            End If


            '*** Total Measurement Text ***
            If Points.Count >= 3 Then
                ' The total label goes past the last point, along the last segment's direction, at
                ' twice the label offset.
                pt1 = Points.Item(Points.Count - 2)
                pt2 = Points.Item(Points.Count - 1)

                radians = getAngle(pt1, pt2)
                lineLength = getDistance(pt1, pt2)

                totalLength = Math.Round(totallineLength, 2)

                ptText = getPointPolar(pt2, dimOffset * 2, radians)

                textBox = New FormattedText( _
                totalLength, _
                Globalization.CultureInfo.CurrentCulture, _
                FlowDirection.LeftToRight, _
                getTypeFaceFromFont(textFont, False, False), ptnTotalTextSz * sf, _
                Brushes.Black)

                Dim textPathGeo As GeometryGroup = textBox.BuildGeometry(New Point(0, 0)) 'Gets geometry including point locations, sized at 0,0
                Dim textPathPt As New Point 'These are the offsets

                ' Picks the box corner by quadrant so the text grows away from the line end, e.g.
                ' 0 to 90 extends right and up, 180 to 270 extends left and down.
                If radians >= 0 And radians < 90 Then

                    textPathPt.X -= 0
                    textPathPt.Y -= textPathGeo.Bounds.Height

                ElseIf radians >= 90 And radians < 180 Then

                    textPathPt.X -= textPathGeo.Bounds.Width
                    textPathPt.Y -= textPathGeo.Bounds.Height

                ElseIf radians >= 180 And radians < 270 Then

                    textPathPt.X -= textPathGeo.Bounds.Width
                    textPathPt.Y -= 0

                ElseIf (radians >= 270 And radians <= 360) Then

                    textPathPt.X -= 0
                    textPathPt.Y -= 0

                End If

                textPathGeo = textBox.BuildGeometry(textPathPt) 'This gets the final geometry including the offsets

                'Transforms the path
                Dim trGroup As New TransformGroup() 'Add transforms here then add this to the transform property
                Dim translate As New TranslateTransform(ptText.X, -ptText.Y) 'Places final polygon at pointAtPosOffset
                Dim flipTransform As New ScaleTransform(1, -1) 'Flips so it's not upside down

                trGroup.Children.Add(translate)
                trGroup.Children.Add(flipTransform)

                textPathGeo.Transform = trGroup

                TotalTextPath.AddGeometry(textPathGeo)

                Dim bgTextPath As PathGeometry = TotalTextPath.GetWidenedPathGeometry(New Pen(Brushes.Black, 3 / transScale))

                dc.DrawGeometry(Brushes.White, Nothing, bgTextPath)

                dc.DrawGeometry(rBrush, ttPen, TotalTextPath)

            End If

        End If

        ' Both contexts must be closed for their content to take effect; tdv is always left empty.
        dc.Close()
        tdc.Close()

    End Sub

End Class
