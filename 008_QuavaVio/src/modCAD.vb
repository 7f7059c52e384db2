' Geometry and drawing helpers for a WPF CAD view. They cover point arithmetic and conversion to
' and from System.Drawing points, flattening curved paths into point lists, drawing edit grips and
' a four-arrow selection handle, and checking whether an entity is visible. The largest part,
' setEntityBrushAndPen, resolves an entity's pen and fill by walking from the entity to its symbol
' reference or symbol, then to its layer. It passes the chosen thickness and a line scale into
' GetStrokeDashArray to build the dash pattern. Several members read shared values that are not
' parameters: selection colors, grip size and stroke settings, the zoning form's current zone, and
' a text scale cache.
Imports System.Windows
Imports System.Linq
Imports System.Windows.Media

Module modCAD

    Public Function offsetPoint(pointToOffset As Point, delta As Point) As Point
        ' Point is a structure, so this assignment works on a copy and the caller's point is left
        ' unchanged. For example, (1, 2) offset by (3, 4) gives (4, 6).
        offsetPoint = pointToOffset
        offsetPoint.X += delta.X
        offsetPoint.Y += delta.Y
    End Function

    Public Function convPoint(pnt As System.Drawing.PointF) As Point
        ' Single widens to Double, so this direction loses no precision.
        Return New Point With {.X = pnt.X, .Y = pnt.Y}
    End Function

    Public Function convPoint(pnt As Point) As System.Drawing.PointF
        ' Double narrows to Single here, so digits beyond Single precision are dropped on the way
        ' back to System.Drawing.
        Return New System.Drawing.PointF With {.X = pnt.X, .Y = pnt.Y}
    End Function

    Public Function getMidPoint(ByVal point1 As Point, ByVal point2 As Point) As Point
        Dim midPoint As Point
        ' Adds half the difference to the first point, which gives the same value as averaging.
        ' For example, (0, 0) and (4, 6) give (2, 3).
        midPoint.X = (point2.X - point1.X) / 2 + point1.X
        midPoint.Y = (point2.Y - point1.Y) / 2 + point1.Y
        Return midPoint
    End Function

    Public Function getRectCenterPoint(ByVal rect As Rect) As Point
        Dim centerPoint As Point
        ' Rect.X and Rect.Y are the top-left corner, so half the size is added to reach the
        ' center. For example, X 10 and Width 4 give 12.
        centerPoint.X = rect.X + rect.Width / 2
        centerPoint.Y = rect.Y + rect.Height / 2
        Return centerPoint
    End Function

    Public Function getDimensionAnchorPoint(ByVal dimension As CsDimension) As Point
        Dim anchorPoint As Point
        Return anchorPoint
    End Function

    ''' <summary>
    ''' Converts the bezier segments of a path into a collection of points and returns the collection.
    ''' </summary>
    ''' <param name="path">The path geometry to get the bezier points from</param>
    ''' <param name="tolerance">The maximum distance between the original curve and the flattened path.</param>
    ''' <returns>The collection of bezier points</returns>
    Friend Function getFlattenedPathPoints(ByVal path As PathGeometry, Optional ByVal tolerance As Double = 0.1) As PointCollection
        Dim flattenedPoints As PointCollection
        flattenedPoints = New PointCollection

        Dim flattenedPath As PathGeometry
        ' Absolute tolerance is measured in the geometry's own units, not as a fraction of its
        ' size. After flattening, every curve is either a LineSegment or a PolyLineSegment.
        flattenedPath = path.GetFlattenedPathGeometry(tolerance, ToleranceType.Absolute)

        Dim figures As PathFigureCollection
        figures = flattenedPath.Figures

        ' Points from all figures go into one list with no separator. A caller cannot tell where
        ' one figure ends and the next starts, and a closed figure's start point is not repeated
        ' at its end. An empty path returns an empty collection.
        For i As Integer = 0 To figures.Count - 1
            Dim currFigure As PathFigure
            currFigure = figures(i)
            flattenedPoints.Add(currFigure.StartPoint)

            Dim segments As PathSegmentCollection
            segments = currFigure.Segments

            For j = 0 To segments.Count - 1
                Dim currSegment As PathSegment
                currSegment = segments(j)

                ' The segment kind is matched on the runtime type name string, not with TypeOf. A
                ' subclass or renamed type would fall through to Case Else and add no points.
                Select Case currSegment.GetType().Name
                    Case "PolyLineSegment"
                        Dim polyLineSegment As PolyLineSegment
                        polyLineSegment = currSegment
                        For k = 0 To polyLineSegment.Points.Count - 1
                            flattenedPoints.Add(polyLineSegment.Points(k))
                        Next k
                        Exit Select
                    Case "LineSegment"
                        Dim segment As LineSegment
                        segment = currSegment
                        flattenedPoints.Add(segment.Point)
                        Exit Select
                    Case Else
                        'Other types of segments should not be present (as the path was flattened)
                        Exit Select
                End Select

            Next j
        Next i
        Return flattenedPoints
    End Function

    ''' <summary>
    ''' Converts the bezier segments of a figure into a collection of points and returns the collection.
    ''' </summary>
    ''' <param name="figure">The figure to get the bezier points from</param>
    ''' <param name="tolerance">The maximum distance between the original curve and the flattened path.</param>
    ''' <returns>The collection of bezier points</returns>
    Friend Function getFlattenedFigurePoints(ByVal figure As PathFigure, Optional ByVal tolerance As Double = 0.1) As PointCollection
        Dim flattenedPoints As PointCollection
        flattenedPoints = New PointCollection

        ' The figure is flattened first, so curves become line and polyline segments, which are
        ' the only types that add points.
        Dim flatFigure As PathFigure
        flatFigure = figure.GetFlattenedPathFigure(tolerance, ToleranceType.Absolute)
        ' The start point is added first, because flattened segments store only their end points.
        flattenedPoints.Add(flatFigure.StartPoint)

        Dim segments As PathSegmentCollection
        segments = flatFigure.Segments

        For j = 0 To segments.Count - 1
            Dim currSegment As PathSegment
            currSegment = segments(j)

            Select Case currSegment.GetType().Name
                ' This uses the same type-name matching as getFlattenedPathPoints, but only for a
                ' single figure.
                Case "PolyLineSegment"
                    Dim polyLineSegment As PolyLineSegment
                    polyLineSegment = currSegment
                    For k = 0 To polyLineSegment.Points.Count - 1
                        flattenedPoints.Add(polyLineSegment.Points(k))
                    Next k
                    Exit Select
                Case "LineSegment"
                    Dim segment As LineSegment
                    segment = currSegment
                    flattenedPoints.Add(segment.Point)
                    Exit Select
                Case Else
                    'Other types of segments should not be present (as the path was flattened)
                    Exit Select
            End Select
        Next j

        Return flattenedPoints
    End Function

    ''' <summary>
    ''' Draws an editing grip to the screen on top of the current drawing
    ''' </summary>
    ''' <param name="dc">The drawing context to use</param>
    ''' <param name="GripType">The enumeration to describe the drawing of the handle (square = end point or center point, circle = control point)</param>
    ''' <param name="GripPoint">The location to place the grip visual</param>
    ''' <param name="DrawingScale">The scale used to draw the gripsize and stroke thickness available from the current sheet</param>
    ''' <remarks>Added for Rev 7.0-Build 32</remarks>
    Public Sub drawGrip(ByRef dc As DrawingContext, ByVal GripType As CsGripType, ByVal GripPoint As Point, ByVal DrawingScale As Double)
        Dim drawRect As Rect
        drawRect = New Rect
        Dim gripSizeScaled As Double
        ' Dividing by the drawing scale cancels the scale that is later applied to the drawing, so
        ' the grip keeps the same size on screen. For example, gripSize 4 at scale 2 gives a
        ' half-size of 2 and a 4-by-4 square centered on GripPoint.
        gripSizeScaled = gripSize / DrawingScale
        drawRect.Width = gripSizeScaled * 2
        drawRect.Height = gripSizeScaled * 2
        drawRect.X = GripPoint.X - gripSizeScaled
        drawRect.Y = GripPoint.Y - gripSizeScaled
        ' Only Square and Circle draw anything; any other grip type leaves the context untouched.
        Select Case GripType
            Case CsGripType.Square
                Dim aNewPen As Pen
                aNewPen = New Pen(selGripStrokeColor, selGripStrokeThickness / DrawingScale)
                dc.DrawRectangle(selGripFillColor, aNewPen, drawRect)
                Exit Select
            Case CsGripType.Circle
                Dim aNewPen As Pen
                aNewPen = New Pen(selGripStrokeColor, selGripStrokeThickness / DrawingScale)
                ' The ellipse's radius equals the square's half-size, so both grip shapes cover
                ' the same area around the point.
                dc.DrawEllipse(selGripFillColor, aNewPen, GripPoint, gripSizeScaled, gripSizeScaled)
                Exit Select
        End Select

    End Sub


    Public Function drawSelectionHandle(ByRef dc As DrawingContext, ByVal handlePoint As Point, ByVal drawingScale As Double)
        Dim drawRect As Rect
        drawRect = New Rect
        Dim gripSizeScaled As Double
        ' The half-size is scaled the same way as in drawGrip. The square spans ±gripSizeScaled
        ' around the handle, and the four arrows start beyond it.
        gripSizeScaled = gripSize / drawingScale
        drawRect.Width = gripSizeScaled * 2
        drawRect.Height = gripSizeScaled * 2
        drawRect.X = handlePoint.X - gripSizeScaled
        drawRect.Y = handlePoint.Y - gripSizeScaled

        Dim aNewPen As Pen
        aNewPen = New Pen(selGripStrokeColor, selGripStrokeThickness / drawingScale)
        dc.DrawRectangle(selGripFillColor, aNewPen, drawRect)

        'do top arrow
        Dim arrowGeometry As PathGeometry
        Dim arrowFigure As PathFigure
        Dim arrowFigures As PathFigureCollection
        Dim myPolySegment As PolyLineSegment
        Dim arrowPts As PointCollection

        ' Each arrow needs its own geometry objects, so they are rebuilt before every arrow
        ' instead of reusing the previous one.
        arrowGeometry = New PathGeometry
        arrowFigure = New PathFigure
        arrowFigures = New PathFigureCollection
        myPolySegment = New PolyLineSegment
        arrowPts = New PointCollection

        ' The arrow points along +Y. Its base runs across Y+2g with a half-width of g, and its tip
        ' is at Y+4g, where g is gripSizeScaled. For example, handle (10, 10) with g = 2 gives
        ' (10,14), (12,14), (10,18), (8,14), (10,14). The last point returns to the first so the
        ' outline closes.
        arrowPts.Add(New Point(handlePoint.X, handlePoint.Y + (gripSizeScaled * 2)))
        arrowPts.Add(New Point(handlePoint.X + gripSizeScaled, handlePoint.Y + (gripSizeScaled * 2)))
        arrowPts.Add(New Point(handlePoint.X, handlePoint.Y + (gripSizeScaled * 4)))
        arrowPts.Add(New Point(handlePoint.X - gripSizeScaled, handlePoint.Y + (gripSizeScaled * 2)))
        arrowPts.Add(New Point(handlePoint.X, handlePoint.Y + (gripSizeScaled * 2)))

        myPolySegment.Points = arrowPts
        arrowFigure.StartPoint = arrowPts(0)
        arrowFigure.Segments.Add(myPolySegment)
        arrowFigures.Add(arrowFigure)
        arrowGeometry.Figures = arrowFigures

        ' The fill and stroke use the arrow colors, but the stroke thickness reuses the grip
        ' stroke thickness and is scaled the same way as the square.
        dc.DrawGeometry(selArrowFillColor, New Pen(selArrowStrokeColor, selGripStrokeThickness / drawingScale), arrowGeometry)

        'do bottom arrow
        arrowGeometry = New PathGeometry
        ' This arrow mirrors the previous one along −Y: base at Y−2g, tip at Y−4g.
        arrowFigure = New PathFigure
        arrowFigures = New PathFigureCollection
        myPolySegment = New PolyLineSegment
        arrowPts = New PointCollection

        arrowPts.Add(New Point(handlePoint.X, handlePoint.Y - (gripSizeScaled * 2)))
        arrowPts.Add(New Point(handlePoint.X + gripSizeScaled, handlePoint.Y - (gripSizeScaled * 2)))
        arrowPts.Add(New Point(handlePoint.X, handlePoint.Y - (gripSizeScaled * 4)))
        arrowPts.Add(New Point(handlePoint.X - gripSizeScaled, handlePoint.Y - (gripSizeScaled * 2)))
        arrowPts.Add(New Point(handlePoint.X, handlePoint.Y - (gripSizeScaled * 2)))

        myPolySegment.Points = arrowPts
        arrowFigure.StartPoint = arrowPts(0)
        arrowFigure.Segments.Add(myPolySegment)
        arrowFigures.Add(arrowFigure)
        arrowGeometry.Figures = arrowFigures

        dc.DrawGeometry(selArrowFillColor, New Pen(selArrowStrokeColor, selGripStrokeThickness / drawingScale), arrowGeometry)

        'do left arrow
        arrowGeometry = New PathGeometry
        ' This arrow lies along −X with the same proportions: base at X−2g, spanning Y±g, tip at
        ' X−4g.
        arrowFigure = New PathFigure
        arrowFigures = New PathFigureCollection
        myPolySegment = New PolyLineSegment
        arrowPts = New PointCollection

        arrowPts.Add(New Point(handlePoint.X - (gripSizeScaled * 2), handlePoint.Y))
        arrowPts.Add(New Point(handlePoint.X - (gripSizeScaled * 2), handlePoint.Y + gripSizeScaled))
        arrowPts.Add(New Point(handlePoint.X - (gripSizeScaled * 4), handlePoint.Y))
        arrowPts.Add(New Point(handlePoint.X - (gripSizeScaled * 2), handlePoint.Y - gripSizeScaled))
        arrowPts.Add(New Point(handlePoint.X - (gripSizeScaled * 2), handlePoint.Y))

        myPolySegment.Points = arrowPts
        arrowFigure.StartPoint = arrowPts(0)
        arrowFigure.Segments.Add(myPolySegment)
        arrowFigures.Add(arrowFigure)
        arrowGeometry.Figures = arrowFigures

        dc.DrawGeometry(selArrowFillColor, New Pen(selArrowStrokeColor, selGripStrokeThickness / drawingScale), arrowGeometry)

        'do right arrow
        arrowGeometry = New PathGeometry
        ' This arrow lies along +X: base at X+2g, tip at X+4g.
        arrowFigure = New PathFigure
        arrowFigures = New PathFigureCollection
        myPolySegment = New PolyLineSegment
        arrowPts = New PointCollection

        arrowPts.Add(New Point(handlePoint.X + (gripSizeScaled * 2), handlePoint.Y))
        arrowPts.Add(New Point(handlePoint.X + (gripSizeScaled * 2), handlePoint.Y + gripSizeScaled))
        arrowPts.Add(New Point(handlePoint.X + (gripSizeScaled * 4), handlePoint.Y))
        arrowPts.Add(New Point(handlePoint.X + (gripSizeScaled * 2), handlePoint.Y - gripSizeScaled))
        arrowPts.Add(New Point(handlePoint.X + (gripSizeScaled * 2), handlePoint.Y))

        myPolySegment.Points = arrowPts
        arrowFigure.StartPoint = arrowPts(0)
        arrowFigure.Segments.Add(myPolySegment)
        arrowFigures.Add(arrowFigure)
        arrowGeometry.Figures = arrowFigures

        dc.DrawGeometry(selArrowFillColor, New Pen(selArrowStrokeColor, selGripStrokeThickness / drawingScale), arrowGeometry)

    End Function

    ''' <summary>
    ''' Set the pen color and thickness taking into consideration inheritance.
    ''' </summary>
    ''' <param name="entity">Entity to set the brush and pen for.</param>
    ''' <param name="eBrush">Brush set for the entity. Nothing if non-fillable.</param>
    ''' <param name="ePen">Pen set for the entity drawing.</param>
    ''' <param name="UpdateType">Update type used to determine if previous information should be overridden.</param>
    Public Sub setEntityBrushAndPen(ByRef entity As CsEntity, ByRef eBrush As Brush, ByRef ePen As Pen, ByVal UpdateType As CsUpdateType)

        ' A new pen always replaces whatever the caller passed in. In the symbol-reference case
        ' the pen may end up Nothing, so callers must accept a missing outline.
        ePen = New Pen
        ePen.MiterLimit = 1.5

        Dim eLayer As CsLayer
        Dim symbolReference As CsSymbolReference
        Dim symbol As CsSymbol
        Dim dpPointZone As Integer ' used to determine if the drip point (sprinkler or emitter) is in the zone being worked on

        Dim dotsPerInch As Double

        ' Each parent type resolves color, thickness and dash from the most specific setting that
        ' is not inherited. For Document the order is entity then layer. For SymbolReference it is
        ' entity, then reference, then layer. For Symbol it is entity, then fixed defaults. Any
        ' other parent type leaves a default pen and does not assign eBrush, so the caller's brush
        ' remains.
        Select Case entity.ParentType
            Case CsParentType.Document
                ' The layer is looked up by the entity's own layer name, and that layer supplies
                ' the inherited color, thickness, style and line scale.
                eLayer = entity.Document.Layers(entity.Layer)
                ' The line scale sets the dash and gap lengths in GetStrokeDashArray. An
                ' entity-level override scale takes precedence over the layer's.
                dotsPerInch = eLayer.LineScale
                If entity.overrideScale Then
                    dotsPerInch = entity.overridedScale
                End If
                ' The selection color wins over any entity or layer color.
                If entity.Selected Then
                    ePen.Brush = selColor
                Else
                    If entity.Color.Inherited Then
                        ePen.Brush = New SolidColorBrush(eLayer.Color)
                    Else
                        ePen.Brush = New SolidColorBrush(entity.Color.Color)
                    End If
                End If
                If entity.LineThickness.Inherited Then
                    ePen.Thickness = eLayer.LineThickness
                Else
                    ePen.Thickness = entity.LineThickness.Thickness
                End If
                If entity.LineStyle = CsLineStyle.Inherited Then
                    ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, eLayer.LineStyle), 0)
                Else
                    ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, entity.LineStyle), 0)
                End If
                ' Flat dash caps keep dashes at exactly their array lengths instead of extending
                ' them by the pen's caps.
                ePen.DashCap = PenLineCap.Flat

                ' When the document hides fills, eBrush is set to Nothing in every case, so only
                ' outlines are drawn.
                If entity.Document.ShowFills Then
                    If entity.DataObject IsNot Nothing Then
                        ' The drip-tubing type decides the fill. Boundary tubing gets no fill,
                        ' Area tubing gets a translucent fill, and any other tubing type leaves
                        ' eBrush as the caller passed it.
                        If entity.DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                            Dim dt As CsDripTubing
                            dt = entity.DataObject
                            ' Reading the zoning form's zone can throw, for example when the form
                            ' is unavailable. Any exception is turned into −1, so the green
                            ' highlight below applies only if a tubing's ZoneId is also −1.
                            Try
                                dpPointZone = ZoningForm.ZoneId
                            Catch ex As Exception
                                dpPointZone = -1
                            End Try
                            Select Case dt.Type
                                Case CsDripTubingType.Boundary
                                    eBrush = Nothing
                                Case CsDripTubingType.Area 'Enhancement E252  Modified to add polyline
                                    If entity.Selected Then
                                        ' The selected fill keeps the selection color's RGB but
                                        ' takes its alpha from the TubingFillAlpha setting.
                                        eBrush = New SolidColorBrush(Color.FromArgb(csApp.Settings.TubingFillAlpha, selColorColor.R, selColorColor.G, selColorColor.B))
                                    Else
                                        ' Tubing outside the zone being edited uses the entity or
                                        ' layer color with the configured alpha. Tubing inside it
                                        ' gets a fixed green at alpha 50.
                                        If dpPointZone <> dt.ZoneId Then
                                            If entity.Color.Inherited Then
                                                eBrush = New SolidColorBrush(Color.FromArgb(csApp.Settings.TubingFillAlpha, eLayer.Color.R, eLayer.Color.G, eLayer.Color.B))
                                            Else
                                                eBrush = New SolidColorBrush(Color.FromArgb(csApp.Settings.TubingFillAlpha, entity.Color.Color.R, entity.Color.Color.G, entity.Color.Color.B))
                                            End If
                                        Else
                                            eBrush = New SolidColorBrush(Color.FromArgb(50, 0, 255, 0))
                                        End If
                                    End If
                                Case Else
                            End Select
                        Else
                            If entity.Selected Then
                                ' For other data objects the entity's own fill brush is used,
                                ' tinted with the selection color when the entity is selected.
                                eBrush = entity.Fill.FillBrush(selColorColor)
                            Else
                                eBrush = entity.Fill.FillBrush
                            End If
                        End If
                    Else

                        ' An entity with no data object uses its own fill. A selected entity's
                        ' fill is tinted with the selection color, and an inherited fill type is
                        ' given white.
                        If entity.Selected Then
                            eBrush = entity.Fill.FillBrush(selColorColor)
                        Else
                            If entity.Fill.Type = CsFillType.Inherited Then
                                eBrush = entity.Fill.FillBrush(System.Windows.Media.Colors.White)
                            Else
                                eBrush = entity.Fill.FillBrush
                            End If
                        End If
                    End If

                Else
                    eBrush = Nothing
                End If

            Case CsParentType.SymbolReference
                ' The layer comes from the symbol reference, not from the entity, so every entity
                ' in one placed symbol shares the reference's layer.
                symbolReference = entity.Parent
                eLayer = entity.Document.Layers(symbolReference.Layer)
                ' And evaluates both operands. When the entity's fill is inherited and the
                ' reference hides entity outlines, no pen is produced and the pen settings below
                ' are skipped.
                If entity.Fill.Type = CsFillType.Inherited And symbolReference.Fill.HideEntityOutline Then
                    ePen = Nothing
                Else
                    dotsPerInch = eLayer.LineScale
                    If symbolReference.overrideScale Then
                        dotsPerInch = symbolReference.overridedScale
                    End If

                    ' Selection is checked on the symbol reference, so selecting a placed symbol
                    ' highlights all of its entities.
                    If symbolReference.Selected Then
                        ePen.Brush = selColor
                    Else
                        If entity.Color.Inherited Then
                            If symbolReference.Color.Inherited Then
                                ePen.Brush = New SolidColorBrush(eLayer.Color)
                            Else
                                ePen.Brush = New SolidColorBrush(symbolReference.Color.Color)
                            End If
                        Else
                            ePen.Brush = New SolidColorBrush(entity.Color.Color)
                        End If
                        ' A sprinkler in the zone being edited, while the zoning form's first tab
                        ' is showing, gets a green outline. Any exception while reading the form
                        ' is swallowed, and the color chosen above stays.
                        If symbolReference.DataObject IsNot Nothing Then
                            If symbolReference.DataObject.ObjectType = CsDataObjectType.CsSprinkler Then
                                Dim sp As CsSprinkler
                                sp = symbolReference.DataObject
                                Try
                                    If ZoningForm IsNot Nothing Then
                                        ' And does not short-circuit, so tabMain is read even when
                                        ' the zones differ. Any failure there is caught by the
                                        ' surrounding Try.
                                        If ZoningForm.ZoneId = sp.ZoneId And ZoningForm.tabMain.SelectedIndex = 0 Then
                                            ePen.Brush = New SolidColorBrush(Color.FromArgb(255, 0, 200, 0))
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If

                    End If
                    If entity.LineThickness.Inherited Then
                        If symbolReference.LineThickness.Inherited Then
                            ePen.Thickness = eLayer.LineThickness
                        Else
                            ePen.Thickness = symbolReference.LineThickness.Thickness
                        End If
                    Else
                        ePen.Thickness = entity.LineThickness.Thickness
                    End If

                    ' Line style follows the same entity, reference, layer chain as color and
                    ' thickness, and the dash is computed from the thickness resolved just above.
                    If entity.LineStyle = CsLineStyle.Inherited Then
                        If symbolReference.LineStyle = CsLineStyle.Inherited Then
                            ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, eLayer.LineStyle), 0)
                        Else
                            ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, symbolReference.LineStyle), 0)
                        End If
                    Else
                        ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, entity.LineStyle), 0)
                    End If
                    ePen.DashCap = PenLineCap.Flat

                End If

                ' Fills are controlled by the reference's document setting, and a selected
                ' reference tints each entity's fill with the selection color.
                If symbolReference.Document.ShowFills Then

                    If symbolReference.Selected Then
                        eBrush = entity.Fill.FillBrush(selColorColor)
                    Else
                        If symbolReference.DataObject IsNot Nothing Then
                            Select Case symbolReference.DataObject.ObjectType
                                Case CsDataObjectType.CsPlant
                                    ' Only the first plant entity takes the reference's own fill
                                    ' brush. The remaining plant entities are tinted with the
                                    ' reference color, or with the layer color when the reference
                                    ' color is inherited.
                                    If entity.isFirstPlantEntity Then
                                        eBrush = symbolReference.Fill.FillBrush
                                    Else
                                        If symbolReference.Color.Inherited Then
                                            eBrush = entity.Fill.FillBrush(eLayer.Color)
                                        Else
                                            eBrush = entity.Fill.FillBrush(symbolReference.Color.Color)
                                        End If
                                    End If
                                Case Else
                                    If symbolReference.Color.Inherited Then
                                        eBrush = entity.Fill.FillBrush(eLayer.Color)
                                    Else
                                        eBrush = entity.Fill.FillBrush(symbolReference.Color.Color)
                                    End If
                            End Select
                            If symbolReference.DataObject IsNot Nothing Then
                                If symbolReference.DataObject.ObjectType = CsDataObjectType.CsSprinkler Then
                                    ' The green zone fill skips only parts that are both solid and
                                    ' white. Every other part of a sprinkler in the zone being
                                    ' edited turns fully opaque green.
                                    If entity.Fill.Type <> CsFillType.Solid Or entity.Fill.SolidColor <> Colors.White Then
                                        Dim sp As CsSprinkler
                                        sp = symbolReference.DataObject
                                        Try
                                            If ZoningForm IsNot Nothing Then
                                                If ZoningForm.ZoneId = sp.ZoneId And ZoningForm.tabMain.SelectedIndex = 0 Then
                                                    eBrush = New SolidColorBrush(Color.FromArgb(255, 0, 255, 0))
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            End If
                        Else
                            ' References with no data object are checked in this order: legend
                            ' plants keep the entity's own fill, legend entities are tinted with
                            ' the reference color, and other entities fall back to the reference's
                            ' fill when their fill type is inherited.
                            If symbolReference.IsLegendPlant Then
                                eBrush = entity.Fill.FillBrush
                            ElseIf symbolReference.isLegendEntity Then
                                eBrush = entity.Fill.FillBrush(symbolReference.Color.Color)
                            Else
                                If entity.Fill.Type = CsFillType.Inherited Then
                                    eBrush = symbolReference.Fill.FillBrush
                                Else
                                    eBrush = entity.Fill.FillBrush
                                End If
                            End If
                        End If
                    End If
                Else
                    eBrush = Nothing
                End If
            Case CsParentType.Symbol
                symbol = entity.Parent
                ' Symbol definitions use a fixed scale of 1 in place of any stored value, so dash
                ' lengths do not depend on a layer.
                dotsPerInch = 1

                'Substituted stored Dots per inch with hard coded Dots per inch to prevent drawing issues

                If entity.Color.Inherited Then
                    ' An inherited color in a symbol definition resolves to black because no layer
                    ' is consulted at this level.
                    ePen.Brush = New SolidColorBrush(Colors.Black)
                Else
                    ePen.Brush = New SolidColorBrush(entity.Color.Color)
                End If

                ' When the symbol has no entity line thickness set, a 0.1 continuous line is used.
                ' Otherwise thickness comes from the entity or the symbol, and an inherited style
                ' becomes continuous.
                If symbol.entLineThicknessSet = False Then
                    'should only happen for the definition of the grid pattern
                    ePen.Thickness = 0.1
                    ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, CsLineStyle.Continuous), 0)
                Else
                    If entity.LineThickness.Inherited Then
                        ePen.Thickness = symbol.entLineThickness
                    Else
                        ePen.Thickness = entity.LineThickness.Thickness
                    End If
                    If entity.LineStyle = CsLineStyle.Inherited Then
                        ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, CsLineStyle.Continuous), 0)
                    Else
                        ePen.DashStyle = New DashStyle(GetStrokeDashArray(ePen.Thickness, dotsPerInch, entity.LineStyle), 0)
                    End If
                End If
                ePen.DashCap = PenLineCap.Flat

                ' In the symbol case the fill ignores selection and the document's ShowFills
                ' setting.
                eBrush = entity.Fill.FillBrush

        End Select

    End Sub


    Public Function getPenFromLayer(ByRef document As CsDocument, ByVal layerName As String, ByVal selected As Boolean) As Pen

        Dim newPen As Pen
        Dim layer As CsLayer

        newPen = New Pen

        Try
            ' An unknown layer name or any other error falls into the Catch block. The user then
            ' sees a message box, and drawing continues with a thin black pen.
            layer = document.Layers(layerName)
            newPen.Thickness = layer.LineThickness
            If Not selected Then
                newPen.Brush = New SolidColorBrush(layer.Color)
            Else
                newPen.Brush = selColor
            End If
            ' The dash uses the layer's thickness, line scale and style. Unlike
            ' setEntityBrushAndPen, the dash cap is not set here.
            newPen.DashStyle = New DashStyle(GetStrokeDashArray(newPen.Thickness, layer.LineScale, layer.LineStyle), 0)
            Return newPen

        Catch ex As Exception
            MsgBox("Error Setting Layer Pen:  " & ex.Message)
            Return New Pen(Brushes.Black, 0.1)
        End Try

    End Function

    ''' <summary>
    ''' This overload works like the one above, but the unselected color comes from PenColor instead
    ''' of the layer. Thickness and dash still come from the layer, and selection still replaces the
    ''' color.
    ''' </summary>
    Public Function getPenFromLayer(ByRef document As CsDocument, ByVal PenColor As System.Windows.Media.Color, ByVal layerName As String, ByVal selected As Boolean) As Pen

        Dim newPen As Pen
        Dim layer As CsLayer

        newPen = New Pen

        Try
            layer = document.Layers(layerName)
            newPen.Thickness = layer.LineThickness
            If Not selected Then
                newPen.Brush = New SolidColorBrush(PenColor)
            Else
                newPen.Brush = selColor
            End If
            newPen.DashStyle = New DashStyle(GetStrokeDashArray(newPen.Thickness, layer.LineScale, layer.LineStyle), 0)
            Return newPen

        Catch ex As Exception
            MsgBox("Error Setting Layer Pen:  " & ex.Message)
            Return New Pen(Brushes.Black, 0.1)
        End Try

    End Function

    Public Function getTypeFaceFromFont(ByVal fontFamily As String, ByVal bold As Boolean, ByVal italic As Boolean) As Typeface

        Dim FStyle As FontStyle

        FStyle = New FontStyle

        Dim FWeight As FontWeight

        FWeight = New FontWeight

        If italic Then
            FStyle = FontStyles.Italic
        Else
            FStyle = FontStyles.Normal
        End If

        If bold Then
            FWeight = FontWeights.Bold
        Else
            FWeight = FontWeights.Normal
        End If

        ' Stretch is always normal, so only the family name, the italic flag and the bold flag
        ' vary the typeface.
        Return New Typeface(New FontFamily(fontFamily), FStyle, FWeight, FontStretches.Normal)

    End Function

    ''' <summary>
    ''' A WPF DashStyle measures dash entries in multiples of the pen thickness. These entries
    ''' therefore scale only with lineScale, and the pen's thickness stretches them when drawn.
    ''' </summary>
    Public Function GetStrokeDashArray(thickness As Double, lineScale As Double, lineStyle As CsLineStyle) As DoubleCollection

        Dim dashPattern As DoubleCollection
        dashPattern = New Windows.Media.DoubleCollection()
        Dim lineCycle As Double
        Dim dotLength As Double
        Dim dotSpace As Double

        ' A dot is one thickness long. Dashes and gaps are 2 × lineScale. For example, lineScale 3
        ' gives Dash {6, 6}, LongDash {12, 6} and DashDot {6, 6, 1, 6}.
        lineCycle = 1
        dotLength = 2 * lineScale
        dotSpace = 2 * lineScale

        Select Case lineStyle

            ' An empty dash array draws a solid line. Any style with no case here, including
            ' Inherited, also returns an empty array and so draws solid.
            Case CsLineStyle.Continuous
                dashPattern.Clear()

            Case CsLineStyle.Dot
                dashPattern.Add(lineCycle)
                dashPattern.Add(dotSpace)

            Case CsLineStyle.Dash
                dashPattern.Add(dotLength)
                dashPattern.Add(dotSpace)


            Case CsLineStyle.LongDash
                dashPattern.Add(dotLength * 2)
                dashPattern.Add(dotSpace)


            Case CsLineStyle.LongDashDash
                dashPattern.Add(dotLength * 2)
                dashPattern.Add(dotSpace)
                dashPattern.Add(dotLength)
                dashPattern.Add(dotSpace)

            Case CsLineStyle.DashDot
                dashPattern.Add(dotLength)
                dashPattern.Add(dotSpace)
                dashPattern.Add(lineCycle)
                dashPattern.Add(dotSpace)

            Case CsLineStyle.DashDotX2
                dashPattern.Add(dotLength)
                dashPattern.Add(dotSpace)
                dashPattern.Add(lineCycle)
                dashPattern.Add(dotSpace)
                dashPattern.Add(lineCycle)
                dashPattern.Add(dotSpace)

            Case CsLineStyle.DashDotX3
                dashPattern.Add(dotLength)
                dashPattern.Add(dotSpace)
                dashPattern.Add(lineCycle)
                dashPattern.Add(dotSpace)
                dashPattern.Add(lineCycle)
                dashPattern.Add(dotSpace)
                dashPattern.Add(lineCycle)
                dashPattern.Add(dotSpace)

        End Select

        Return dashPattern

    End Function

    Public Function ClearVisual(ByRef VisualToClear As DrawingVisual)
        Dim dc As DrawingContext
        ' Opening a render context and closing it without drawing replaces the visual's previous
        ' content with nothing.
        dc = VisualToClear.RenderOpen
        dc.Close()
    End Function

    Public Function GetTextScaleFactor(font As String, bold As Boolean, italic As Boolean) As Double
        Dim searchKey As String
        ' Concatenating Booleans inserts True or False, so a key looks like Arial-True-False, and
        ' each font, bold and italic combination is cached separately.
        searchKey = font & "-" & bold & "-" & italic
        Try
            ' Any exception from the lookup is treated as a cache miss, and the factor is then
            ' measured below.
            Return CType(TextScaleFactors(searchKey), Double)
        Catch ex As Exception

            Dim newFT As FormattedText
            Dim newGeo As Media.Geometry
            Dim bsLn As Double

            ' The sample text is built at em size 1.0, so the measured height is a fraction of one
            ' unit.
            newFT = New FormattedText("ABCDEFG1234567890", System.Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, modCAD.getTypeFaceFromFont(font, bold, italic), 1.0, New SolidColorBrush(Colors.Black))

            newGeo = newFT.BuildGeometry(New Point(0, 0))

            ' This is the distance from the top of the glyph ink down to the baseline. For
            ' example, a height of 0.7 gives a factor of about 1.43, which scales text so that
            ' height becomes one unit.
            bsLn = newFT.Baseline - newGeo.Bounds.Top

            GetTextScaleFactor = 1 / bsLn
            Try
                ' The factor is stored under searchKey. A failed Add, such as a duplicate key from
                ' an earlier call, is ignored, and the measured value is still returned.
                TextScaleFactors.Add(GetTextScaleFactor, searchKey)
            Catch ex2 As Exception

            End Try

        End Try

    End Function

    ''' <summary>
    ''' Tests the current entity against the visible layers and sheets to determine if an entity should be drawn
    ''' </summary>
    ''' <param name="sheetNumber">The Sheet number to which the entity is assigned.  This knocks out entities on master sheets belonging to other sheets</param>
    ''' <param name="layer">The layer of the current entity to test for visibility</param>
    ''' <param name="doc">The source document used to look up the sheet and layer data</param>
    ''' <returns>True if the entity should be drawn</returns>
    ''' <remarks>Added for Rev 7.0 - Build 32</remarks>
    Public Function IsEntityVisible(ByRef sheetNumber As Integer, ByVal layer As String, ByRef doc As CsDocument) As Boolean

        IsEntityVisible = False

        ' An entity on the active sheet is visible. An entity on another sheet is visible only
        ' when that sheet is a master sheet and the active sheet shows master sheets.
        If sheetNumber = doc.ActiveSheetNumber Then
            'the entity is on the Active Sheet
            IsEntityVisible = True
        Else

            'we are showing master sheets and the entity is on a master sheet
            If doc.Sheets(doc.ActiveSheetNumber).ShowMasterSheet = True And doc.Sheets(sheetNumber).IsMasterSheet Then
                ' And evaluates both operands, so the entity's sheet is looked up even when master
                ' sheets are hidden.
                IsEntityVisible = True
            End If

        End If

        ' A hidden layer overrides every sheet rule, so an entity on an invisible layer is never
        ' drawn. sheetNumber is passed ByRef but never changed.
        If doc.Layers(layer).Visible = False Then
            IsEntityVisible = False
        End If

        Return IsEntityVisible

    End Function


End Module
