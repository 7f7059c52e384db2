' Turns the pieces of a dimension (line segments, arcs, arrowheads and text) into DXF entities for
' a DxfModel. Each class holds its geometry in public fields set by its constructor, and its
' Export method builds a new entity from those fields and the owning CsDimension, without adding
' it to the model. Every Export takes the layer, line type and color from that dimension in the
' same way. The line type name is looked up with the symbol flag set when the dimension's parent
' is a Symbol or SymbolReference, and color becomes ByLayer when the dimension's color is
' inherited. Arrow export returns a collection that may be empty, and text export sets up its text
' style before using it.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports WW.Math
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' One straight segment of a dimension, exported as a two-vertex lightweight polyline.
''' </summary>
Public Class CsDimensionExportLine

    Public point1 As Point
    Public point2 As Point

    Public Sub New(linePoint1 As Point, linePoint2 As Point)
        point1 = linePoint1
        point2 = linePoint2
    End Sub

    ''' <summary>
    ''' Returns a new polyline that the caller must add to the model. The layer and line type are
    ''' fetched by name from mdl, so those table entries must already exist.
    ''' </summary>
    Public Function Export(ByRef mdl As DxfModel, ByRef dimension As CsDimension) As DxfEntity

        Dim ln As New DxfLwPolyline

        ln.Layer = mdl.Layers(dimension.Layer)
        ' The boolean passed to getDxfLineStyleName is true only for dimensions inside a Symbol or
        ' SymbolReference, so the same style can resolve to a different line type table entry
        ' there.
        If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
            ln.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
        Else
            ln.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
        End If
        ' -3 is the DXF line weight code for the default weight, so the weight is not taken from
        ' the layer or the block.
        ln.LineWeight = -3
        If dimension.Color.Inherited Then
            ln.Color = EntityColor.ByLayer
        Else
            ln.Color = ConvDxfEntityColor(dimension.Color.Color)
        End If

        ln.Vertices.Add(New Point2D(point1.X, point1.Y))
        ln.Vertices.Add(New Point2D(point2.X, point2.Y))

        Return ln
    End Function

End Class

''' <summary>
''' One arc of a dimension, exported as a DxfArc. The angles are stored in degrees and the radius in
''' drawing units.
''' </summary>
Public Class CsDimensionExportArc

    Public center As Point
    Public startAngle As Double
    Public endAngle As Double
    Public radius As Double

    Public Sub New(arcCenter As Point, arcStartAngle As Double, arcEndAngle As Double, arcRadius As Double)
        center = arcCenter
        startAngle = arcStartAngle
        endAngle = arcEndAngle
        radius = arcRadius
    End Sub

    Public Function Export(ByRef mdl As DxfModel, ByRef dimension As CsDimension) As DxfEntity

        Dim arc As New DxfArc

        arc.Layer = mdl.Layers(dimension.Layer)
        If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
            arc.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
        Else
            arc.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
        End If
        arc.LineWeight = -3
        If dimension.Color.Inherited Then
            arc.Color = EntityColor.ByLayer
        Else
            arc.Color = ConvDxfEntityColor(dimension.Color.Color)
        End If

        ' Z is fixed at 0, so the arc lies flat in the XY plane.
        arc.Center = New Point3D(center.X, center.Y, 0.0)
        ' DxfArc takes radians, so the stored degrees are converted here, for example 90 becomes
        ' about 1.5708.
        arc.StartAngle = convDegreeToRadian(startAngle)
        arc.EndAngle = convDegreeToRadian(endAngle)
        arc.Radius = radius

        Return arc
    End Function

End Class

''' <summary>
''' An arrowhead or end mark at one end of a dimension line. point is the tip, angle is the
''' direction the arrow points, size is its length, and type selects the shape.
''' </summary>
Public Class CsDimensionExportArrow

    Public point As Point
    Public angle As Double
    Public size As Double
    Public type As CsDimension.CsArrowType

    Public Sub New(arrowPoint As Point, arrowAngle As Double, arrowSize As Double, arrowType As CsDimension.CsArrowType)
        point = arrowPoint
        angle = arrowAngle
        size = arrowSize
        type = arrowType
    End Sub

    ''' <summary>
    ''' Returns zero or one entity. The None type, and any type not matched below, gives an empty
    ''' collection. The single boundary object is shared by the two hatch branches, and only one of
    ''' them runs per call.
    ''' </summary>
    Public Function Export(ByRef mdl As DxfModel, ByRef dimension As CsDimension) As DxfEntityCollection

        Dim entities As New DxfEntityCollection
        Dim pline As DxfLwPolyline
        Dim hatch As DxfHatch
        Dim boundary As New DxfHatch.BoundaryPath
        Dim circle As DxfCircle

        Dim pt1 As Point
        Dim pt2 As Point
        Dim pt3 As Point

        Dim ellipse As DxfHatch.BoundaryPath.EllipseEdge

        Select Case type
            Case CsDimension.CsArrowType.None
            Case CsDimension.CsArrowType.ArrowClosedFilled, CsDimension.CsArrowType.ArrowClosedBlank
                ' pt1 lies size behind the tip, along the reverse of angle. pt2 and pt3 lie size/3
                ' to either side of pt1, at right angles. With size 3 the triangle is 3 long with
                ' a base 2 wide.
                pt1 = getPointPolar(point, size, angle - 180)
                pt2 = getPointPolar(pt1, size / 3, angle + 90)
                pt3 = getPointPolar(pt1, size / 3, angle - 90)

                hatch = New DxfHatch

                hatch.Layer = mdl.Layers(dimension.Layer)
                If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
                    hatch.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
                Else
                    hatch.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
                End If
                hatch.LineWeight = -3
                ' A blank arrow is still a solid hatch, only painted white so that it looks empty.
                ' The dimension color is ignored for it.
                If type = CsDimension.CsArrowType.ArrowClosedBlank Then
                    hatch.Color = EntityColors.White
                Else
                    If dimension.Color.Inherited Then
                        hatch.Color = EntityColor.ByLayer
                    Else
                        hatch.Color = ConvDxfEntityColor(dimension.Color.Color)
                    End If
                End If

                ' The three line edges run pt2 to tip, tip to pt3, and pt3 back to pt2, forming
                ' one closed triangular loop as the hatch boundary requires.
                boundary.Type = BoundaryPathType.Default
                boundary.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(pt2.X, pt2.Y), New Point2D(point.X, point.Y)))
                boundary.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(point.X, point.Y), New Point2D(pt3.X, pt3.Y)))
                boundary.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(pt3.X, pt3.Y), New Point2D(pt2.X, pt2.Y)))
                hatch.BoundaryPaths.Add(boundary)

                entities.Add(hatch)
            ' These two types share the triangle geometry above but are drawn as an outline
            ' instead of a filled hatch.
            Case CsDimension.CsArrowType.ArrowClosedUnfilled, CsDimension.CsArrowType.ArrowOpen
                pt1 = getPointPolar(point, size, angle - 180)
                pt2 = getPointPolar(pt1, size / 3, angle + 90)
                pt3 = getPointPolar(pt1, size / 3, angle - 90)

                pline = New DxfLwPolyline

                pline.Layer = mdl.Layers(dimension.Layer)
                If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
                    pline.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
                Else
                    pline.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
                End If
                pline.LineWeight = -3
                If dimension.Color.Inherited Then
                    pline.Color = EntityColor.ByLayer
                Else
                    pline.Color = ConvDxfEntityColor(dimension.Color.Color)
                End If

                pline.Vertices.Add(New DxfLwPolyline.Vertex(pt2.X, pt2.Y))
                pline.Vertices.Add(New DxfLwPolyline.Vertex(point.X, point.Y))
                pline.Vertices.Add(New DxfLwPolyline.Vertex(pt3.X, pt3.Y))
                ' Only the closed-unfilled arrow repeats pt2 to close the triangle. An open arrow
                ' stays as two strokes meeting at the tip.
                If type = CsDimension.CsArrowType.ArrowClosedUnfilled Then
                    pline.Vertices.Add(New DxfLwPolyline.Vertex(pt2.X, pt2.Y))
                End If

                entities.Add(pline)
            Case CsDimension.CsArrowType.ArchitecturalTick
                ' Offsets of angle-45 and angle+135 point in opposite directions, so the tick is
                ' one segment of length size centred on point and slanted 45 degrees to the
                ' dimension direction. With size 4 each end is 2 from point.
                pt2 = getPointPolar(point, size / 2, angle - 45)
                pt3 = getPointPolar(point, size / 2, angle + 135)

                pline = New DxfLwPolyline

                pline.Layer = mdl.Layers(dimension.Layer)
                If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
                    pline.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
                Else
                    pline.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
                End If
                pline.LineWeight = -3
                If dimension.Color.Inherited Then
                    pline.Color = EntityColor.ByLayer
                Else
                    pline.Color = ConvDxfEntityColor(dimension.Color.Color)
                End If

                pline.Vertices.Add(New DxfLwPolyline.Vertex(pt2.X, pt2.Y))
                pline.Vertices.Add(New DxfLwPolyline.Vertex(pt3.X, pt3.Y))

                entities.Add(pline)
            ' Unfilled dots are plain circle outlines centred on the tip.
            Case CsDimension.CsArrowType.DotUnfilled, CsDimension.CsArrowType.SmallDotUnfilled
                circle = New DxfCircle

                circle.Layer = mdl.Layers(dimension.Layer)
                If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
                    circle.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
                Else
                    circle.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
                End If
                circle.LineWeight = -3
                If dimension.Color.Inherited Then
                    circle.Color = EntityColor.ByLayer
                Else
                    circle.Color = ConvDxfEntityColor(dimension.Color.Color)
                End If

                circle.Center = New Point3D(point.X, point.Y, 0.0)
                ' The radius is size/2 for a normal dot and size/4 for a small one, so size 2
                ' gives radius 1 or 0.5.
                Select Case type
                    Case CsDimension.CsArrowType.DotUnfilled
                        circle.Radius = size / 2
                    Case CsDimension.CsArrowType.SmallDotUnfilled
                        circle.Radius = size / 4
                End Select

                entities.Add(circle)
            ' Filled dots are hatches bounded by one full elliptical edge, because a hatch
            ' boundary needs an edge loop rather than a circle entity.
            Case CsDimension.CsArrowType.DotFilled, CsDimension.CsArrowType.SmallDotFilled
                hatch = New DxfHatch

                hatch.Layer = mdl.Layers(dimension.Layer)
                If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
                    hatch.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
                Else
                    hatch.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
                End If
                hatch.LineWeight = -3
                If dimension.Color.Inherited Then
                    hatch.Color = EntityColor.ByLayer
                Else
                    hatch.Color = ConvDxfEntityColor(dimension.Color.Color)
                End If

                boundary.Type = BoundaryPathType.Default

                ellipse = New DxfHatch.BoundaryPath.EllipseEdge
                ellipse.CounterClockWise = True
                ellipse.Center = New Point2D(point.X, point.Y)
                ' Sweeping from 0 to 360 degrees makes the edge a complete closed loop.
                ellipse.StartAngle = convDegreeToRadian(0)
                ellipse.EndAngle = convDegreeToRadian(360)
                Select Case type
                    Case CsDimension.CsArrowType.DotFilled
                        ' In DXF the major axis end point is a vector relative to the centre, so
                        ' (size/2, 0) sets the radius along X and does not give an absolute
                        ' position.
                        ellipse.MajorAxisEndPoint = New Point2D(size / 2, 0)
                    Case CsDimension.CsArrowType.SmallDotFilled
                        ellipse.MajorAxisEndPoint = New Point2D(size / 4, 0)
                End Select
                ' A ratio of 1 makes the ellipse a circle with the same radii as the unfilled
                ' dots.
                ellipse.MinorToMajorRatio = 1.0

                boundary.Edges.Add(ellipse)
                hatch.BoundaryPaths.Add(boundary)

                entities.Add(hatch)
        End Select

        Return entities
    End Function

End Class

''' <summary>
''' A text label of a dimension, exported as multiline text placed at point and rotated by angle.
''' </summary>
Public Class CsDimensionExportText

    Public point As Point
    Public angle As Double
    Public text As String
    Public font As String
    Public bold As Boolean
    Public italic As Boolean
    Public size As Double
    Public alignment As CsLeaderAlignment

    Public Sub New(textPoint As Point, textAngle As Double, textString As String, textFont As String, textBold As Boolean, textItalic As Boolean, textSize As Double, textAlignment As CsLeaderAlignment)
        point = textPoint
        angle = textAngle
        text = textString
        font = textFont
        bold = textBold
        italic = textItalic
        size = textSize
        alignment = textAlignment
    End Sub

    ''' <summary>
    ''' Returns a new DxfMText. The text style it refers to is registered in mdl as a side effect.
    ''' </summary>
    Public Function Export(ByRef mdl As DxfModel, ByRef dimension As CsDimension) As DxfEntity

        Dim txt As New DxfMText
        Dim styl As String

        ' The style name joins font, bold and italic, for example "Arial-True-False", so each
        ' combination gets its own text style entry.
        styl = font & "-" & CStr(bold) & "-" & CStr(italic)

        txt.Layer = mdl.Layers(dimension.Layer)
        If dimension.ParentType = CsParentType.Symbol Or dimension.ParentType = CsParentType.SymbolReference Then
            txt.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, True))
        Else
            txt.LineType = mdl.LineTypes(getDxfLineStyleName(dimension.LineStyle, False))
        End If
        txt.LineWeight = -3
        If dimension.Color.Inherited Then
            txt.Color = EntityColor.ByLayer
        Else
            txt.Color = ConvDxfEntityColor(dimension.Color.Color)
        End If

        txt.InsertionPoint = convDxfPoint(point)
        ' setDxfTextStyle runs before the style is looked up by the same name, so that the lookup
        ' on the next line can find it.
        setDxfTextStyle(mdl, styl, font, bold, italic)
        txt.Style = mdl.TextStyles(styl)
        txt.Height = size
        ' The X axis is the unit vector for angle, which is how MText carries its rotation, for
        ' example angle 90 gives (0, 1).
        txt.XAxis = convDxfPoint(getPointPolar(New Point(0, 0), 1, angle))
        ' Only Top, Middle and Bottom are mapped, all to the horizontal centre. Any other value
        ' leaves the entity's default attachment point.
        Select Case alignment
            Case CsLeaderAlignment.Top
                txt.AttachmentPoint = AttachmentPoint.TopCenter
            Case CsLeaderAlignment.Middle
                txt.AttachmentPoint = AttachmentPoint.MiddleCenter
            Case CsLeaderAlignment.Bottom
                txt.AttachmentPoint = AttachmentPoint.BottomCenter
        End Select
        ' The content is converted with the application-wide dimension font settings, not with
        ' this element's font, bold and italic fields, which only pick the text style above.
        txt.Text = convToDxfText(text, csApp.Settings.DimFont, csApp.Settings.DimFontBold, csApp.Settings.DimFontItalic, False)

        Return txt
    End Function

End Class
