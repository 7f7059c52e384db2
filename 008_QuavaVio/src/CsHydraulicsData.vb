''' <summary>
''' Draws a callout box listing label/value pairs into a drawing context that is already in document
''' coordinates. Draw first measures every record through getTextSize to size the box. It then draws
''' a gradient-filled outline whose tail points back at the origin point, and writes each row
''' through drawText with dividers and a column separator. All pixel sizes are divided by the
''' document scale, so the box keeps the same on-screen size at any zoom. Records are drawn in
''' collection order, and the first one is drawn as a shaded header row.
''' </summary>
Public Class CsHydraulicsData
    Public Font As String = "Arial"
    Public TextSizeInPixels As Double = 8
    Private PaddingInPixels As Double = 3
    Public Records As New System.Collections.ObjectModel.Collection(Of CsHydraulicsDataRecord)

    Public Sub Draw(ByRef dc As System.Windows.Media.DrawingContext, ByVal documentScale As Double, ByVal originPoint As Windows.Point)
        'We are passing in a pre-transformed document context, so we can assume document coordinates and scale
        Dim tPoint As New Windows.Point(originPoint.X + (25 / documentScale), originPoint.Y - (25 / documentScale))
        ' Pixel sizes become document units here; with the defaults at scale 2, text is 4 units
        ' and padding is 1.5.
        Dim tSize = TextSizeInPixels / documentScale
        Dim tPadding = PaddingInPixels / documentScale
        Dim tBorderPen As New Windows.Media.Pen(Windows.Media.Brushes.SteelBlue, 2 / documentScale)
        Dim tGradBrush As New Windows.Media.RadialGradientBrush(Windows.Media.Color.FromArgb(200, 255, 255, 255), Windows.Media.Color.FromArgb(200, 200, 230, 255))
        tGradBrush.MappingMode = Windows.Media.BrushMappingMode.RelativeToBoundingBox
        tGradBrush.GradientOrigin = New Windows.Point(0.35, 0)
        Dim tLinePen As New Windows.Media.Pen(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 200, 200, 220)), 1 / documentScale)

        Dim tMaxLabelWidth As Double = 0
        Dim tMaxValueWidth As Double = 0
        ' Every label and value is measured so that each column is as wide as its widest entry.
        For Each tRec In Me.Records
            Dim tS = Me.getTextSize(tRec.Label, tSize, True)
            If tS.Width > tMaxLabelWidth Then tMaxLabelWidth = tS.Width
            tS = Me.getTextSize(tRec.Value, tSize, True)
            If tS.Width > tMaxValueWidth Then tMaxValueWidth = tS.Width
        Next
        Dim tGapWidth = (tSize * 2)
        ' Example at scale 1 with a widest label of 40 and a widest value of 30: 40 + 16 gap + 30
        ' + 12 padding gives 98 wide. Each row is tSize plus four paddings, so three records give
        ' 3 × 20 = 60 high. With no records the box is 12 wide and 0 high.
        Dim tWidth = tMaxLabelWidth + tGapWidth + tMaxValueWidth + (tPadding * 4)
        Dim tHeight = (Me.Records.Count * (tSize + (tPadding * 4)))


        Dim tGeom As New Windows.Media.PathGeometry
        Dim tHatchPath As New Windows.Media.PathGeometry
        Dim tFig As New System.Windows.Media.PathFigure
        Dim tPoly1 As New System.Windows.Media.PolyLineSegment
        Dim iPointCol As New System.Windows.Media.PointCollection
        ' The outline starts and ends at originPoint and trims the box corner nearest it by
        ' tOffset on both edges, so the closed figure forms a tail running from the box to the
        ' origin.
        Dim tOffset = 8 / documentScale
        tPoly1.Points.Add(New Windows.Point(tPoint.X, tPoint.Y - tOffset))
        tPoly1.Points.Add(New Windows.Point(tPoint.X, tPoint.Y - tHeight))
        tPoly1.Points.Add(New Windows.Point(tPoint.X + tWidth, tPoint.Y - tHeight))
        tPoly1.Points.Add(New Windows.Point(tPoint.X + tWidth, tPoint.Y))
        tPoly1.Points.Add(New Windows.Point(tPoint.X + tOffset, tPoint.Y))
        tPoly1.Points.Add(New Windows.Point(originPoint.X, originPoint.Y))
        tFig.StartPoint = New Windows.Point(originPoint.X, originPoint.Y)
        tFig.Segments.Add(tPoly1)
        tFig.IsClosed = True
        tGeom.Figures.Add(tFig)
        dc.DrawGeometry(tGradBrush, tBorderPen, tGeom)

        'Draw the data rows
        Dim tY = tPoint.Y - tHeight
        ' Rows are laid out from tPoint.Y - tHeight, advancing one row height each time, so the
        ' last row ends exactly at tPoint.Y.
        Dim tCount As Integer = 0
        Dim tShade = False
        For Each tRec In Me.Records
            tCount += 1
            ' Only the first record gets the translucent blue band, and its text is drawn white so
            ' it stays readable on the band.
            If tCount = 1 Then
                'Draw the shading for row 1
                dc.DrawRectangle(New Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(100, 0, 40, 120)), Nothing, New Windows.Rect(tPoint.X, tY, tWidth, tSize + (tPadding * 4)))
                tShade = True
            Else
                tShade = False
            End If
            Me.drawText(dc, tRec.Label, tSize, False, New Windows.Point(tPoint.X + tPadding, tY + tPadding), CsTableAlignment.Left, tShade)
            ' The value is right-aligned at the right edge minus padding, so it ends flush with
            ' the box whatever its width.
            Me.drawText(dc, tRec.Value, tSize, False, New Windows.Point(tPoint.X + tWidth - tPadding, tY + tPadding), CsTableAlignment.Right, tShade)

            tY += tSize + (tPadding * 4)
            ' Dividers go between rows only, because the box border already closes off the last
            ' row.
            If tCount < Me.Records.Count Then
                dc.DrawLine(tLinePen, New Windows.Point(tPoint.X, tY), New Windows.Point(tPoint.X + tWidth, tY))
            End If
        Next
        ' The column separator sits halfway across the gap after the widest label and runs from
        ' the top of the box to where the last row ended.
        dc.DrawLine(tLinePen, New Windows.Point(tPoint.X + tMaxLabelWidth + (tGapWidth / 2), tPoint.Y - tHeight), New Windows.Point(tPoint.X + tMaxLabelWidth + (tGapWidth / 2), tY))

    End Sub

    Private Function getTextSize(ByVal text As String, ByVal tSize As Double, ByVal tBold As Boolean) As Windows.Size
        ' Measurement applies the same modCAD scale factor and typeface lookup that drawText uses,
        ' so the measured sizes follow the rendered text.
        Dim tScale = modCAD.GetTextScaleFactor(Me.Font, tBold, False)
        Dim tFormattedText As New System.Windows.Media.FormattedText(text, _
                                                             System.Globalization.CultureInfo.CurrentCulture, _
                                                             System.Windows.FlowDirection.LeftToRight, _
                                                             modCAD.getTypeFaceFromFont(Me.Font, tBold, False), _
                                                             tSize * tScale, _
                                                             System.Windows.Media.Brushes.Black)
        Dim tSiz As New Windows.Size
        tSiz.Width = tFormattedText.Width
        tSiz.Height = tFormattedText.Height
        Return tSiz
    End Function

    Private Sub drawText(ByRef dc As System.Windows.Media.DrawingContext, ByVal text As String, ByVal tSize As Double, ByVal tBold As Boolean, ByVal tPoint As System.Windows.Point, ByVal alignment As CsTableAlignment, Optional ByVal isWhite As Boolean = False)
        Dim tScale = modCAD.GetTextScaleFactor(Me.Font, tBold, False)
        Dim tBrush As Windows.Media.SolidColorBrush
        ' isWhite selects the brush; Draw passes True only for the shaded first row.
        If isWhite = True Then
            tBrush = Windows.Media.Brushes.White
        Else
            tBrush = Windows.Media.Brushes.Black
        End If
        Dim tFormattedText As New System.Windows.Media.FormattedText(text, _
                                                             System.Globalization.CultureInfo.CurrentCulture, _
                                                             System.Windows.FlowDirection.LeftToRight, _
                                                             modCAD.getTypeFaceFromFont(Me.Font, tBold, False), tSize * tScale, tBrush)
        ' Alignment is relative to the point passed in: with Right, the text ends at that point
        ' rather than starting there.
        Select Case alignment
            Case CsTableAlignment.Left
                tFormattedText.TextAlignment = Windows.TextAlignment.Left
            Case CsTableAlignment.Center
                tFormattedText.TextAlignment = Windows.TextAlignment.Center
            Case CsTableAlignment.Right
                tFormattedText.TextAlignment = Windows.TextAlignment.Right
        End Select

        dc.DrawText(tFormattedText, tPoint)
    End Sub

End Class

''' <summary>
''' Holds one already-formatted label and value for a row; the parameterless constructor leaves both
''' as empty strings.
''' </summary>
Public Class CsHydraulicsDataRecord
    Public Label As String = ""
    Public Value As String = ""
    Public Sub New()

    End Sub
    Public Sub New(ByVal recordLabel As String, ByVal recordValue As String)
        Me.Label = recordLabel
        Me.Value = recordValue
    End Sub
End Class
