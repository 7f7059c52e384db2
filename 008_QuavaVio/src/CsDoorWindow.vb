' Models a door or window set into a wall polyline and draws it three ways: on screen through a
' WPF DrawingContext, to a GDI+ Graphics for printing, and as DXF lines and arcs. UpdatePoints or
' UpdateClipPath first snaps InsertionPoint onto the nearest segment of Parent.ParentEntity, then
' fixes StartPoint, EndPoint, IsLeft and UnableToFit. Update, PrintGDIPlus and Export never
' re-snap; they draw from those stored fields, so one of the two update methods must run after any
' change to the wall or the placement. Every method reaches the wall through Parent, so a parent
' must be assigned before use. Angles are in degrees along the wall segment, and ±90 gives the two
' sides of it.
Imports System.Windows
Imports System.Windows.Media

Public Class CsDoorWindow
    ''' <summary>
    ''' The point the user places. UpdatePoints and UpdateClipPath replace it with its projection
    ''' onto the nearest polyline segment, shifted along that segment when needed so the whole
    ''' opening fits.
    ''' </summary>
    Public InsertionPoint As Point
    Public InsertionPointSet As Boolean
    ''' <summary>
    ''' Chooses the side the door opens toward (see IsLeft). For DoorSingle it also chooses the
    ''' hinge end, which is whichever of StartPoint and EndPoint it lies nearer to. UpdatePoints
    ''' moves it to a point Width away from the wall on the chosen side.
    ''' </summary>
    Public OrientationPoint As Point
    Public pStyle As CsDoorWindowStyle = CsDoorWindowStyle.DoorSingle
    ''' <summary>
    ''' Says where the opening sits relative to InsertionPoint along the segment direction: it
    ''' starts there (Left), is centred on it (Center) or ends there (Right).
    ''' </summary>
    Public Alignment As CsDoorWindowAlignment = CsDoorWindowAlignment.Left
    ''' <summary>
    ''' Ends of the opening on the wall segment, written by UpdatePoints and UpdateClipPath. Once
    ''' fitted they are exactly Width apart, and the arc radii in Update and Export depend on that.
    ''' </summary>
    Public StartPoint As Point
    Public EndPoint As Point
    ''' <summary>
    ''' True when OrientationPoint lies on the 0 to 180 degree side of the StartPoint-to-EndPoint
    ''' direction. It is recomputed only for door styles, including DoorSliding.
    ''' </summary>
    Public IsLeft As Boolean
    ''' <summary>
    ''' Length of the opening along the wall. It is also the DoorSingle leaf length and arc radius,
    ''' while DoorDouble splits it into two leaves of HalfWidth.
    ''' </summary>
    Public Width As Double
    ''' <summary>
    ''' Set when the nearest segment is shorter than Width. Update, PrintGDIPlus and Export then
    ''' draw nothing, and StartPoint, EndPoint and InsertionPoint keep their previous values.
    ''' </summary>
    Public UnableToFit As Boolean
    ''' <summary>
    ''' Closed rectangle over the stretch of wall the opening covers, rebuilt by UpdateClipPath.
    ''' Clone does not copy it, so a clone has an empty geometry until UpdateClipPath runs on it.
    ''' </summary>
    Public ClipPath As New PathGeometry
    ''' <summary>
    ''' Backing field of Parent. Assigning it directly skips the layer step that the Parent setter
    ''' performs.
    ''' </summary>
    Public pParent As CsDoorsWindows

    Public Enum CsDoorWindowAlignment
        Left
        Center
        Right
    End Enum

    Public Enum CsDoorWindowType
        Door
        Window
    End Enum

    ''' <summary>
    ''' Type maps DoorSingle and DoorDouble to Door and the other three styles to Window, so
    ''' DoorSliding uses the Windows layer. It still gets an IsLeft side and an orientation grip,
    ''' because those checks also test Style directly.
    ''' </summary>
    Public Enum CsDoorWindowStyle
        DoorSingle
        DoorDouble
        DoorSliding
        WindowSingle
        WindowDoublePane
    End Enum

    ''' <summary>
    ''' Setting the parent also asks the parent's document to set up the layer matching the current
    ''' style: Doors for the two hinged doors, Windows for the rest. pParent is stored before the
    ''' Try, so the assignment holds even when the layer step throws (for example, when the parent
    ''' has no entity or document) and the exception is ignored.
    ''' </summary>
    Public Property Parent() As CsDoorsWindows
        Get
            Return pParent
        End Get
        Set(ByVal value As CsDoorsWindows)
            pParent = value
            Dim lDoc As CsDocument
            Try
                lDoc = Parent.ParentEntity.Document
                Select Case pStyle
                    Case CsDoorWindowStyle.DoorSingle, CsDoorWindowStyle.DoorDouble
                        lDoc.SetLayer("Doors", CsLayer.CsLayerType.DoorWindow)
                    Case CsDoorWindowStyle.DoorSliding, CsDoorWindowStyle.WindowSingle, CsDoorWindowStyle.WindowDoublePane
                        lDoc.SetLayer("Windows", CsLayer.CsLayerType.DoorWindow)
                End Select
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Derived from pStyle on every read, never stored. A style value outside the enum falls into
    ''' Case Else, returns nothing, and so yields the default value, Door.
    ''' </summary>
    Public ReadOnly Property Type() As CsDoorWindowType
        Get
            Select Case pStyle
                Case CsDoorWindowStyle.DoorSingle, CsDoorWindowStyle.DoorDouble
                    Return CsDoorWindowType.Door
                Case CsDoorWindowStyle.DoorSliding, CsDoorWindowStyle.WindowSingle, CsDoorWindowStyle.WindowDoublePane
                    Return CsDoorWindowType.Window
                Case Else

            End Select
        End Get
    End Property

    Public Property Style() As CsDoorWindowStyle
        Get
            Return pStyle
        End Get
        Set(ByVal value As CsDoorWindowStyle)
            ' Same layer step as the Parent setter. With no parent yet, the failure is swallowed.
            pStyle = value
            Dim lDoc As CsDocument
            Try
                lDoc = Parent.ParentEntity.Document
                Select Case pStyle
                    Case CsDoorWindowStyle.DoorSingle, CsDoorWindowStyle.DoorDouble
                        lDoc.SetLayer("Doors", CsLayer.CsLayerType.DoorWindow)
                    Case CsDoorWindowStyle.DoorSliding, CsDoorWindowStyle.WindowSingle, CsDoorWindowStyle.WindowDoublePane
                        lDoc.SetLayer("Windows", CsLayer.CsLayerType.DoorWindow)
                End Select
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Used by Center alignment and by the two DoorDouble leaves.
    ''' </summary>
    Public ReadOnly Property HalfWidth() As Double
        Get
            Return Width / 2
        End Get
    End Property

    ''' <summary>
    ''' Copies the placement and geometry fields into a new instance. Style goes through its setter,
    ''' and that setter's layer step fails harmlessly because the clone has no parent yet. Parent,
    ''' ClipPath and used are not copied, so the clone needs a parent before any update or drawing
    ''' call.
    ''' </summary>
    Public Function Clone() As CsDoorWindow
        Dim newDW As New CsDoorWindow
        newDW.InsertionPoint = New Point(InsertionPoint.X, InsertionPoint.Y)
        newDW.InsertionPointSet = InsertionPointSet
        newDW.OrientationPoint = New Point(OrientationPoint.X, OrientationPoint.Y)
        newDW.Style = Style
        newDW.Alignment = Alignment
        newDW.StartPoint = New Point(StartPoint.X, StartPoint.Y)
        newDW.EndPoint = New Point(EndPoint.X, EndPoint.Y)
        newDW.IsLeft = IsLeft
        newDW.Width = Width
        newDW.UnableToFit = UnableToFit
        Return newDW
    End Function

    Friend used As Boolean
    ''' <summary>
    ''' Snaps the opening onto the parent polyline. It finds the segment nearest InsertionPoint,
    ''' places StartPoint and EndPoint on it according to Alignment, recomputes IsLeft for doors,
    ''' and rewrites InsertionPoint and OrientationPoint. The polyline needs at least two points,
    ''' since items 0 and 1 are read before the loop.
    ''' </summary>
    Friend Sub UpdatePoints()
        Dim pl As CsPolyline = Parent.ParentEntity
        Dim pt1, pt2, res, i As Point
        Dim currDist, lastDist As Double
        Dim angl As Double
        Dim ptC1, ptC2 As Point
        Dim tmpPC As New Windows.Media.PointCollection
        Dim pFig As PathFigure = New PathFigure
        Dim pSeg As PolyLineSegment = New PolyLineSegment

        ' Sentinel distance, so the first segment examined becomes the initial best for any
        ' distance below it. The strict < in the loop keeps the earlier segment when two segments
        ' are equally near.
        lastDist = 9999999999

        pt1 = pl.Points.Item(0)
        pt2 = pl.Points.Item(1)
        i = InsertionPoint
        ' Each pair n, n+1 is one wall segment. res is the closest point on it to InsertionPoint,
        ' and i keeps the closest of these across all segments, with pt1 and pt2 holding that
        ' segment's ends.
        For n As Integer = 0 To pl.Points.Count - 2
            res = nearestPointToSegment(InsertionPoint, pl.Points.Item(n), pl.Points.Item(n + 1))
            currDist = getDistance(InsertionPoint, res)
            If currDist < lastDist Then
                i = res
                pt1 = pl.Points.Item(n)
                pt2 = pl.Points.Item(n + 1)
                lastDist = currDist
            End If
        Next

        ' Direction of the chosen segment from pt1 to pt2; the alignment clamps below move i along
        ' this line.
        angl = getAngle(pt1, pt2)

        ' The fit test uses the whole segment length, not the room left around i. The clamps below
        ' rely on it: on a segment at least Width long, shifting i away from one end cannot push
        ' the opening past the other. On failure nothing else changes, InsertionPoint included.
        If getDistance(pt1, pt2) < Width Then
            UnableToFit = True
            Exit Sub
        End If

        UnableToFit = False
        Select Case Alignment
            Case CsDoorWindowAlignment.Left
                'check if door center is too near to the pt2 point
                lastDist = getDistance(i, pt2)
                ' Example: on a segment 100 long with Width 30 and i at 80 along it, i is 20 from
                ' pt2. It moves back to 70 along, so the opening spans 70 to 100 and ends exactly
                ' at pt2.
                If lastDist < Width Then
                    i = getPointPolar(pt2, Width, angl + 180)
                End If

                ptC1 = i
                ptC2 = getPointPolar(i, Width, angl)

            Case CsDoorWindowAlignment.Center
                'check if door center is too near to the pt1 or pt2 points
                lastDist = getDistance(i, pt1)
                ' Example: segment 100 long, Width 30, i at 10 along. Since 10 < 15, i moves to
                ' 15, giving an opening from 0 to 30. The second test cannot undo the first,
                ' because the segment is at least Width long.
                If lastDist < HalfWidth Then
                    i = getPointPolar(pt1, HalfWidth, angl)
                End If
                lastDist = getDistance(i, pt2)
                If lastDist < HalfWidth Then
                    i = getPointPolar(pt2, HalfWidth, angl + 180)
                End If

                ptC1 = getPointPolar(i, HalfWidth, angl + 180)
                ptC2 = getPointPolar(i, HalfWidth, angl)

            Case CsDoorWindowAlignment.Right
                'check if door center is too near to the pt1 point
                lastDist = getDistance(i, pt1)
                ' Mirror of Left: here i is the end of the opening, so it must be at least Width
                ' from pt1. With Width 30, an i at 10 along moves to 30, giving an opening from 0
                ' to 30.
                If lastDist < Width Then
                    i = getPointPolar(pt1, Width, angl)
                End If

                ptC1 = getPointPolar(i, Width, angl + 180)
                ptC2 = i
        End Select

        StartPoint = New Point(ptC1.X, ptC1.Y)
        EndPoint = New Point(ptC2.X, ptC2.Y)

        'If DW is DOOR check if it opens outside or inside
        If Type = CsDoorWindowType.Door Or Style = CsDoorWindowStyle.DoorSliding Then
            ' Type classes DoorSliding as a Window, so it is also tested by Style here.
            angl = getAngle(StartPoint, EndPoint)
            ' orL is the bearing of OrientationPoint seen from StartPoint, relative to the opening
            ' direction, brought into range by adding 360 once. Example: opening direction 350 and
            ' bearing 80 give orL = -270 + 360 = 90, so IsLeft is True. A bearing of 260 gives
            ' 270, so IsLeft is False.
            Dim orL As Double = getAngle(StartPoint, OrientationPoint)
            orL -= angl
            If orL < 0 Then orL += 360
            If orL >= 0 And orL <= 180 Then
                IsLeft = True
            Else
                IsLeft = False
            End If
        End If

        ' Stored only after the fit test and the clamping, so a failed fit leaves the user's point
        ' where it was.
        InsertionPoint = i

        'Update OrientationPoint Points
        If Style = CsDoorWindowStyle.DoorSingle Then
            ' DoorSingle hinge choice: the StartPoint end wins only when OrientationPoint is
            ' nearer to it by more than Width/100 (0.9 for Width 90). Otherwise EndPoint is the
            ' hinge, including for a point level with the middle. The new point lands Width off
            ' the hinge and about 1.41×Width from the other end, so later calls, and the same test
            ' in Update and Export, keep that hinge.
            If (getDistance(OrientationPoint, StartPoint) + (Width / 100) < getDistance(OrientationPoint, EndPoint)) Then
                If IsLeft = True Then
                    ' For DoorSingle, angl here is the StartPoint-to-EndPoint direction just
                    ' recomputed above, so +90 is the IsLeft side.
                    OrientationPoint = getPointPolar(StartPoint, Width, angl + 90)
                Else
                    OrientationPoint = getPointPolar(StartPoint, Width, angl - 90)
                End If
            Else
                If IsLeft = True Then
                    OrientationPoint = getPointPolar(EndPoint, Width, angl + 90)
                Else
                    OrientationPoint = getPointPolar(EndPoint, Width, angl - 90)
                End If
            End If
        Else
            ' Other styles put the point Width off the wall, opposite InsertionPoint. For windows
            ' IsLeft is not recomputed above, so its stored value picks the side. angl is still
            ' the segment direction, which matches StartPoint to EndPoint.
            If IsLeft = True Then
                OrientationPoint = getPointPolar(InsertionPoint, Width, angl + 90)
            Else
                OrientationPoint = getPointPolar(InsertionPoint, Width, angl - 90)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same snapping as UpdatePoints, then rebuilds ClipPath as a rectangle covering the
    ''' opening across the wall's line thickness. It differs in three ways: a failed fit also asks
    ''' the polyline to redraw, the working direction is reversed when it points between 90 and 270
    ''' degrees, and OrientationPoint is left untouched.
    ''' </summary>
    Friend Sub UpdateClipPath()
        Dim pl As CsPolyline = Parent.ParentEntity
        Dim nPoint, pt1, res, pt2, i As Point
        Dim currDist, lastDist As Double
        Dim angl As Double
        Dim ptC1, ptC2 As Point
        Dim tmpPC As New Windows.Media.PointCollection
        Dim swappedPanels As Boolean
        Dim pFig As PathFigure = New PathFigure
        Dim pSeg As PolyLineSegment = New PolyLineSegment

        lastDist = 9999999999

        pt1 = pl.Points.Item(0)
        pt2 = pl.Points.Item(1)
        i = InsertionPoint
        For n As Integer = 0 To pl.Points.Count - 2
            res = nearestPointToSegment(InsertionPoint, pl.Points.Item(n), pl.Points.Item(n + 1))
            currDist = getDistance(InsertionPoint, res)
            If currDist < lastDist Then
                i = res
                pt1 = pl.Points.Item(n)
                pt2 = pl.Points.Item(n + 1)
                lastDist = currDist
            End If
        Next

        angl = getAngle(pt1, pt2)

        If getDistance(pt1, pt2) < Width Then
            UnableToFit = True
            ' Has the polyline redraw in its new state. Update draws nothing for this opening
            ' while UnableToFit is set.
            pl.Update(CsUpdateType.Redraw)
            Exit Sub
        End If

        UnableToFit = False

        ' Brings the working direction into 0 to 90 or 270 to 360 by swapping the ends and turning
        ' 180 degrees; a segment at 135 becomes one at 315. For such segments, StartPoint and
        ' EndPoint come out in the reverse order from UpdatePoints, Left and Right alignment
        ' extend the opening the other way, and IsLeft flips for the same OrientationPoint.
        If angl >= 90 And angl < 270 Then
            Dim tPt As Point = New Point(pt1.X, pt1.Y)
            pt1 = pt2
            pt2 = tPt
            angl += 180
            If angl >= 360 Then angl = angl - 360
            swappedPanels = True
        End If

        ' Same clamps as UpdatePoints, applied along the possibly reversed direction.
        Select Case Alignment
            Case CsDoorWindowAlignment.Left
                'check if door center is too near to the pt2 point
                lastDist = getDistance(i, pt2)
                If lastDist < Width Then
                    i = getPointPolar(pt2, Width, angl + 180)
                End If

                ptC1 = i
                ptC2 = getPointPolar(i, Width, angl)

            Case CsDoorWindowAlignment.Center
                'check if door center is too near to the pt1 or pt2 points
                lastDist = getDistance(i, pt1)
                If lastDist < HalfWidth Then
                    i = getPointPolar(pt1, HalfWidth, angl)
                End If
                lastDist = getDistance(i, pt2)
                If lastDist < HalfWidth Then
                    i = getPointPolar(pt2, HalfWidth, angl + 180)
                End If

                ptC1 = getPointPolar(i, HalfWidth, angl + 180)
                ptC2 = getPointPolar(i, HalfWidth, angl)

            Case CsDoorWindowAlignment.Right
                'check if door center is too near to the pt1 point
                lastDist = getDistance(i, pt1)
                If lastDist < Width Then
                    i = getPointPolar(pt1, Width, angl)
                End If

                ptC1 = getPointPolar(i, Width, angl + 180)
                ptC2 = i
        End Select

        ' Here the insertion point becomes the snapped point i, as in UpdatePoints.
        InsertionPoint = i
        StartPoint = New Point(ptC1.X, ptC1.Y)
        EndPoint = New Point(ptC2.X, ptC2.Y)

        'If DW is DOOR check if it opens outside or inside
        If Type = CsDoorWindowType.Door Or Style = CsDoorWindowStyle.DoorSliding Then
            ' Same side test as UpdatePoints, measured against the possibly reversed
            ' StartPoint-to-EndPoint direction.
            angl = getAngle(StartPoint, EndPoint)
            Dim orL As Double = getAngle(StartPoint, OrientationPoint)
            orL -= angl
            If orL < 0 Then orL += 360
            If orL >= 0 And orL <= 180 Then
                IsLeft = True
            Else
                IsLeft = False
            End If
        End If

        'Update ClipPath Points
        tmpPC.Add(getPointPolar(ptC2, pl.lastLineThickness, angl + 90))
        ' Removes the figure from the previous call; without it, each update would add another
        ' rectangle to ClipPath.
        ClipPath.Clear()

        ' Four corners at half the polyline's lastLineThickness on each side of the opening line,
        ' visited start, end, end, start, so the closed figure is a rectangle. Example:
        ' lastLineThickness 20 over an opening 90 long gives a 90 by 20 rectangle centred on the
        ' wall line.
        pFig.StartPoint = getPointPolar(StartPoint, (pl.lastLineThickness / 2), angl - 90)
        pSeg.Points.Add(getPointPolar(EndPoint, (pl.lastLineThickness / 2), angl - 90))
        pSeg.Points.Add(getPointPolar(EndPoint, (pl.lastLineThickness / 2), angl + 90))
        pSeg.Points.Add(getPointPolar(StartPoint, (pl.lastLineThickness / 2), angl + 90))
        pFig.IsClosed = True
        pFig.Segments.Add(pSeg)

        ClipPath.Figures.Add(pFig)
    End Sub

    ''' <summary>
    ''' Draws the opening with WPF primitives from the stored StartPoint, EndPoint, IsLeft and
    ''' OrientationPoint, then the selection grips. It does not re-snap, so values left by the last
    ''' UpdatePoints or UpdateClipPath are drawn as they are.
    ''' </summary>
    Friend Sub Update(ByRef dc As DrawingContext, ByVal UpdateType As CsUpdateType)
        If UnableToFit = True Then Exit Sub
        Dim pen As Pen
        Dim brush As SolidColorBrush
        Dim pline As CsPolyline = Parent.ParentEntity
        Dim p, p1, p2, stPoint As Point
        Dim angle As Double
        Dim lD As Double
        Dim thick As Double
        Dim ld1 As CsLayer
        Dim doc As CsDocument = pline.Document
        Dim ptxt As Point
        Dim angletxt As Double

        'Calculates the angle relative to the Parent Polyline
        angle = getAngle(StartPoint, EndPoint)

        ' VB's And binds tighter than Or, so this returns early unless the polyline's sheet is the
        ' active one, or it sits on a master sheet that the active sheet shows. It also returns
        ' early when the polyline's layer is hidden.
        If Not (pline.SheetNumber = doc.ActiveSheetNumber Or doc.Sheets.Item(pline.SheetNumber).IsMasterSheet And doc.Sheets.Item(doc.ActiveSheetNumber).ShowMasterSheet) Or Not doc.Layers.Item(pline.Layer).Visible Then Exit Sub
        pen = New Pen

        'Retrieving Door/Window style layers
        Select Case Type
            Case CsDoorWindowType.Door
                ' If looking up the style layer throws, the layer is set up through SetLayer and
                ' looked up again. PrintGDIPlus and Export do not take this fallback.
                Try
                    ld1 = Parent.ParentEntity.Document.Layers("Doors")
                Catch ex As Exception
                    doc.SetLayer("Doors", CsLayer.CsLayerType.DoorWindow)
                    ld1 = Parent.ParentEntity.Document.Layers("Doors")
                End Try
            Case CsDoorWindowType.Window
                Try
                    ld1 = Parent.ParentEntity.Document.Layers("Windows")
                Catch ex As Exception
                    doc.SetLayer("Windows", CsLayer.CsLayerType.DoorWindow)
                    ld1 = Parent.ParentEntity.Document.Layers("Windows")
                End Try
        End Select

        'Set doors color
        If pline.Selected Then
            pen.Brush = selColor
        Else
            If pline.Color.Inherited Then
                pen.Brush = New SolidColorBrush(ld1.Color)
            Else
                pen.Brush = New SolidColorBrush(pline.Color.Color)
            End If

        End If

        ' Thickness follows Parent's setting, not the polyline's. The thickness also sets the
        ' offset for the sliding and double-pane styles below, so a thicker line spreads their
        ' parallel lines further apart.
        If Parent.LineThickness.Inherited Then
            pen.Thickness = ld1.LineThickness
        Else
            pen.Thickness = Parent.LineThickness.Thickness
        End If

        Select Case Style
            Case CsDoorWindowStyle.DoorSingle
                Dim oP1, oP2 As Point
                Dim geometry1 As PathGeometry = New PathGeometry
                Dim figure1 As PathFigure = New PathFigure

                ' Same hinge test as UpdatePoints. At EndPoint the leaf leaves at 135 degrees
                ' either way from the wall direction, which is 45 degrees off the wall back over
                ' the opening; at StartPoint it leaves at ±45. The leaf, the arc radius and the
                ' fitted opening are all Width long, so the arc joins the free end of the opening
                ' to the leaf tip on one circle about the hinge.
                If (getDistance(OrientationPoint, StartPoint) + (Width / 100) < getDistance(OrientationPoint, EndPoint)) Then
                    If IsLeft Then
                        oP2 = getPointPolar(EndPoint, Width, angle + 135)

                        'Main Arc
                        figure1.StartPoint = StartPoint
                        ' isLargeArc False picks the arc of 180 degrees or less between the two
                        ' points, here the 45-degree swing. The endpoints trade places between the
                        ' IsLeft branches so one sweep direction serves both sides.
                        Dim g1 As ArcSegment = New ArcSegment(oP2, New Size(Width, Width), 0, False, SweepDirection.Counterclockwise, True)
                        figure1.Segments.Add(g1)
                        geometry1.Figures.Add(figure1)
                    Else
                        oP2 = getPointPolar(EndPoint, Width, angle - 135)

                        'Main Arc
                        figure1.StartPoint = oP2
                        Dim g1 As ArcSegment = New ArcSegment(StartPoint, New Size(Width, Width), 0, False, SweepDirection.Counterclockwise, True)
                        figure1.Segments.Add(g1)
                        geometry1.Figures.Add(figure1)
                    End If
                    dc.DrawLine(pen, EndPoint, oP2)
                Else
                    If IsLeft Then
                        oP2 = getPointPolar(StartPoint, Width, angle + 45)

                        'Main Arc
                        figure1.StartPoint = oP2
                        Dim g1 As ArcSegment = New ArcSegment(EndPoint, New Size(Width, Width), 0, False, SweepDirection.Counterclockwise, True)
                        figure1.Segments.Add(g1)
                        geometry1.Figures.Add(figure1)
                    Else
                        oP2 = getPointPolar(StartPoint, Width, angle - 45)

                        'Main Arc
                        figure1.StartPoint = EndPoint
                        Dim g1 As ArcSegment = New ArcSegment(oP2, New Size(Width, Width), 0, False, SweepDirection.Counterclockwise, True)
                        figure1.Segments.Add(g1)
                        geometry1.Figures.Add(figure1)
                    End If
                    dc.DrawLine(pen, StartPoint, oP2)
                End If
                ' A Nothing brush strokes the arc outline without filling it.
                dc.DrawGeometry(Nothing, pen, geometry1)

            Case CsDoorWindowStyle.DoorDouble
                Dim oP1, oP2 As Point
                Dim geometry1 As PathGeometry = New PathGeometry
                Dim figure1 As PathFigure = New PathFigure

                ' oP1 is the midpoint, where the two leaves meet. The fitted opening is Width
                ' long, so oP1 is HalfWidth from each end, and each arc of radius HalfWidth runs
                ' from oP1 to a leaf tip hinged at StartPoint or EndPoint. The second leaf mirrors
                ' the first, hence the opposite sweep and 135 in place of 45.
                oP1.X = ((EndPoint.X - StartPoint.X) / 2) + StartPoint.X
                oP1.Y = ((EndPoint.Y - StartPoint.Y) / 2) + StartPoint.Y

                If IsLeft Then
                    oP2 = getPointPolar(StartPoint, (Width / 2), angle + 45)

                    figure1.StartPoint = oP1
                    Dim g1 As ArcSegment = New ArcSegment(oP2, New Size((Width / 2), (Width / 2)), 0, False, SweepDirection.Clockwise, True)
                    figure1.Segments.Add(g1)
                    geometry1.Figures.Add(figure1)

                Else
                    oP2 = getPointPolar(StartPoint, (Width / 2), angle - 45)

                    figure1.StartPoint = oP2
                    Dim g1 As ArcSegment = New ArcSegment(oP1, New Size((Width / 2), (Width / 2)), 0, False, SweepDirection.Clockwise, True)
                    figure1.Segments.Add(g1)
                    geometry1.Figures.Add(figure1)

                End If
                dc.DrawLine(pen, StartPoint, oP2)
                dc.DrawGeometry(Nothing, pen, geometry1)

                ' Fresh geometry for the second leaf, so its arc does not join the first leaf's
                ' figure.
                geometry1 = New PathGeometry
                figure1 = New PathFigure

                If IsLeft Then
                    oP2 = getPointPolar(EndPoint, (Width / 2), angle + 135)

                    figure1.StartPoint = oP1
                    Dim g1 As ArcSegment = New ArcSegment(oP2, New Size((Width / 2), (Width / 2)), 0, False, SweepDirection.Counterclockwise, True)
                    figure1.Segments.Add(g1)
                    geometry1.Figures.Add(figure1)

                Else
                    oP2 = getPointPolar(EndPoint, (Width / 2), angle - 135)

                    figure1.StartPoint = oP2
                    Dim g1 As ArcSegment = New ArcSegment(oP1, New Size((Width / 2), (Width / 2)), 0, False, SweepDirection.Counterclockwise, True)
                    figure1.Segments.Add(g1)
                    geometry1.Figures.Add(figure1)
                End If
                dc.DrawLine(pen, EndPoint, oP2)
                dc.DrawGeometry(Nothing, pen, geometry1)

            Case CsDoorWindowStyle.DoorSliding
                Dim edgeP, edgeP1, midP As Point
                ' Two panels, each half the opening long, offset by pen.Thickness to opposite
                ' sides of the wall line. The StartPoint half goes on the IsLeft side and the
                ' EndPoint half on the other, so a thickness of 2 puts the panels 4 apart across
                ' the wall.
                midP.X = ((EndPoint.X - StartPoint.X) / 2) + StartPoint.X
                midP.Y = ((EndPoint.Y - StartPoint.Y) / 2) + StartPoint.Y

                If IsLeft Then
                    edgeP = getPointPolar(StartPoint, pen.Thickness, angle + 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle + 90)
                Else
                    edgeP = getPointPolar(StartPoint, pen.Thickness, angle - 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle - 90)
                End If
                dc.DrawLine(pen, edgeP, edgeP1)

                If IsLeft Then
                    edgeP = getPointPolar(EndPoint, pen.Thickness, angle - 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle - 90)
                Else
                    edgeP = getPointPolar(EndPoint, pen.Thickness, angle + 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle + 90)
                End If
                dc.DrawLine(pen, edgeP, edgeP1)
            Case CsDoorWindowStyle.WindowSingle
                dc.DrawLine(pen, StartPoint, EndPoint)
            ' Two lines pen.Thickness either side of the opening line, 2×pen.Thickness apart;
            ' IsLeft plays no part.
            Case CsDoorWindowStyle.WindowDoublePane
                Dim edgeP, edgeP1 As Point
                edgeP = getPointPolar(StartPoint, pen.Thickness, angle + 90)
                edgeP1 = getPointPolar(EndPoint, pen.Thickness, angle + 90)
                dc.DrawLine(pen, edgeP, edgeP1)
                edgeP = getPointPolar(StartPoint, pen.Thickness, angle - 90)
                edgeP1 = getPointPolar(EndPoint, pen.Thickness, angle - 90)
                dc.DrawLine(pen, edgeP, edgeP1)
        End Select

        ' In a plain redraw, grips show only while the polyline is selected; in a
        ' SelectionWithGrips pass they always show.
        If (UpdateType = CsUpdateType.Redraw And Parent.ParentEntity.Selected) Or UpdateType = CsUpdateType.SelectionWithGrips Then
            ' Dividing by the document scale shrinks the grip in drawing units as Scale grows.
            ' gripSize 4 at Scale 2 gives a half-side of 2, so the square is 4 drawing units
            ' across, centred on the point.
            Dim gripSz As Double = gripSize / pline.Document.Scale
            Dim r As Rect = New Rect

            r.X = InsertionPoint.X - gripSz
            r.Y = InsertionPoint.Y - gripSz
            r.Width = (gripSz * 2)
            r.Height = (gripSz * 2)
            dc.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / pline.Document.Scale), r)

            ' Door styles, DoorSliding included, get a second grip on OrientationPoint, the point
            ' that sets their side.
            If Style = CsDoorWindowStyle.DoorSingle Or Style = CsDoorWindowStyle.DoorDouble Or Style = CsDoorWindowStyle.DoorSliding Then
                r.X = OrientationPoint.X - gripSz
                r.Y = OrientationPoint.Y - gripSz
                r.Width = (gripSz * 2)
                r.Height = (gripSz * 2)
                dc.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / pline.Document.Scale), r)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the opening to a GDI+ Graphics, drawing with a WPF pen converted by convPen. Unlike
    ''' Update, it uses no selection colour and no visibility test, takes colour from Parent, and
    ''' always hinges DoorSingle at StartPoint, drawing its arc with DrawArc instead of a path
    ''' geometry.
    ''' </summary>
    Friend Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        Dim pen As Windows.Media.Pen
        Dim pn As System.Drawing.Pen
        Dim brush As System.Drawing.Brush = Nothing
        Dim pn1 As New System.Drawing.Drawing2D.GraphicsPath
        ' pn1 is created before this test, so it is disposed on the early exit as well.
        If UnableToFit Then pn1.Dispose() : Exit Sub
        Dim pline As CsPolyline = Parent.ParentEntity
        Dim p, p1, p2 As Point
        Dim angle As Double
        Dim lD As Double
        Dim ld1 As CsLayer

        'Calculates the angle relative to the Parent Polyline
        angle = getAngle(StartPoint, EndPoint)

        'Retrieving Door/Window style layers
        Select Case Type
            Case CsDoorWindowType.Door
                ld1 = Parent.ParentEntity.Document.Layers("Doors")
            Case CsDoorWindowType.Window
                ld1 = Parent.ParentEntity.Document.Layers("Windows")
        End Select

        'Set doors color
        If Parent.Color.Inherited Then
            If Parent.LineThickness.Inherited Then
                pen = New Windows.Media.Pen(New Windows.Media.SolidColorBrush(ld1.Color), ld1.LineThickness)
            Else
                pen = New Windows.Media.Pen(New Windows.Media.SolidColorBrush(ld1.Color), Parent.LineThickness.Thickness)
            End If
        Else
            If Parent.LineThickness.Inherited Then
                pen = New Windows.Media.Pen(New Windows.Media.SolidColorBrush(Parent.Color.Color), ld1.LineThickness)
            Else
                pen = New Windows.Media.Pen(New Windows.Media.SolidColorBrush(Parent.Color.Color), Parent.LineThickness.Thickness)
            End If
        End If

        ' convPen produces the GDI+ pen that every call below draws with; it is disposed at the
        ' end of the method.
        pn = convPen(pen)
        Select Case Style
            Case CsDoorWindowStyle.DoorSingle
                ' lDW is the side of DrawArc's bounding square, 2×Width, so a square centred on
                ' StartPoint gives an arc of radius Width. The start and sweep angles are in
                ' degrees, and the arc spans the 45 degrees between the leaf at angle±45 and the
                ' wall direction.
                Dim lDW As Single = Width * 2
                Dim oP1, oP2 As Point

                If IsLeft Then
                    oP2 = getPointPolar(StartPoint, Width, angle + 45)
                    g.DrawLine(pn, CType(StartPoint.X, Single), CType(StartPoint.Y, Single), CType(oP2.X, Single), CType(oP2.Y, Single))
                    g.DrawArc(pn, CType(StartPoint.X - Width, Single), CType(StartPoint.Y - Width, Single), lDW, lDW, CType(angle + 45, Single), CType(-45, Single))
                Else
                    oP2 = getPointPolar(StartPoint, Width, angle - 45)
                    g.DrawLine(pn, CType(StartPoint.X, Single), CType(StartPoint.Y, Single), CType(oP2.X, Single), CType(oP2.Y, Single))
                    g.DrawArc(pn, CType(StartPoint.X - Width, Single), CType(StartPoint.Y - Width, Single), lDW, lDW, CType(angle - 45, Single), CType(45, Single))
                End If

            Case CsDoorWindowStyle.DoorDouble
                ' Each leaf is HalfWidth long, so each arc's bounding square is Width on a side,
                ' centred on its hinge. StartPoint leaves use ±45 and EndPoint leaves ±135, and
                ' each arc sweeps 45 degrees back to the wall.
                Dim lDW As Single = HalfWidth / 2
                Dim oP1, oP2 As Point

                oP1.X = ((EndPoint.X - StartPoint.X) / 2) + StartPoint.X
                oP1.Y = ((EndPoint.Y - StartPoint.Y) / 2) + StartPoint.Y


                If IsLeft Then
                    oP2 = getPointPolar(StartPoint, HalfWidth, angle + 45)
                    g.DrawLine(pn, CType(StartPoint.X, Single), CType(StartPoint.Y, Single), CType(oP2.X, Single), CType(oP2.Y, Single))
                    g.DrawArc(pn, CType(StartPoint.X - HalfWidth, Single), CType(StartPoint.Y - HalfWidth, Single), CType(Width, Single), CType(Width, Single), CType(angle + 45, Single), CType(-45, Single))
                Else
                    oP2 = getPointPolar(StartPoint, HalfWidth, angle - 45)
                    g.DrawLine(pn, CType(StartPoint.X, Single), CType(StartPoint.Y, Single), CType(oP2.X, Single), CType(oP2.Y, Single))
                    g.DrawArc(pn, CType(StartPoint.X - HalfWidth, Single), CType(StartPoint.Y - HalfWidth, Single), CType(Width, Single), CType(Width, Single), CType(angle - 45, Single), CType(45, Single))
                End If

                If IsLeft Then
                    oP2 = getPointPolar(EndPoint, HalfWidth, angle + 135)
                    g.DrawLine(pn, CType(EndPoint.X, Single), CType(EndPoint.Y, Single), CType(oP2.X, Single), CType(oP2.Y, Single))
                    g.DrawArc(pn, CType(EndPoint.X - HalfWidth, Single), CType(EndPoint.Y - HalfWidth, Single), CType(Width, Single), CType(Width, Single), CType(angle + 135, Single), CType(45, Single))
                Else
                    oP2 = getPointPolar(EndPoint, HalfWidth, angle - 135)
                    g.DrawLine(pn, CType(EndPoint.X, Single), CType(EndPoint.Y, Single), CType(oP2.X, Single), CType(oP2.Y, Single))
                    g.DrawArc(pn, CType(EndPoint.X - HalfWidth, Single), CType(EndPoint.Y - HalfWidth, Single), CType(Width, Single), CType(Width, Single), CType(angle - 135, Single), CType(-45, Single))
                End If

            ' Same two offset half-length panels as Update, offset by the WPF pen's thickness.
            Case CsDoorWindowStyle.DoorSliding
                Dim edgeP, edgeP1, midP As Point

                midP.X = ((EndPoint.X - StartPoint.X) / 2) + StartPoint.X
                midP.Y = ((EndPoint.Y - StartPoint.Y) / 2) + StartPoint.Y

                If IsLeft Then
                    edgeP = getPointPolar(StartPoint, pen.Thickness, angle + 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle + 90)
                Else
                    edgeP = getPointPolar(StartPoint, pen.Thickness, angle - 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle - 90)
                End If
                g.DrawLine(pn, CType(edgeP.X, Single), CType(edgeP.Y, Single), CType(edgeP1.X, Single), CType(edgeP1.Y, Single))

                If IsLeft Then
                    edgeP = getPointPolar(EndPoint, pen.Thickness, angle - 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle - 90)
                Else
                    edgeP = getPointPolar(EndPoint, pen.Thickness, angle + 90)
                    edgeP1 = getPointPolar(midP, pen.Thickness, angle + 90)
                End If
                g.DrawLine(pn, CType(edgeP.X, Single), CType(edgeP.Y, Single), CType(edgeP1.X, Single), CType(edgeP1.Y, Single))

            Case CsDoorWindowStyle.WindowSingle
                g.DrawLine(pn, CType(StartPoint.X, Single), CType(StartPoint.Y, Single), CType(EndPoint.X, Single), CType(EndPoint.Y, Single))

            ' Same two parallel lines as Update, each offset by the WPF pen's thickness.
            Case CsDoorWindowStyle.WindowDoublePane
                Dim edgeP, edgeP1 As Point

                edgeP = getPointPolar(StartPoint, pen.Thickness, angle + 90)
                edgeP1 = getPointPolar(EndPoint, pen.Thickness, angle + 90)
                g.DrawLine(pn, CType(edgeP.X, Single), CType(edgeP.Y, Single), CType(edgeP1.X, Single), CType(edgeP1.Y, Single))


                edgeP = getPointPolar(StartPoint, pen.Thickness, angle - 90)
                edgeP1 = getPointPolar(EndPoint, pen.Thickness, angle - 90)
                g.DrawLine(pn, CType(edgeP.X, Single), CType(edgeP.Y, Single), CType(edgeP1.X, Single), CType(edgeP1.Y, Single))

        End Select

        ' brush stays Nothing in this method, so only the converted pen and the path are released
        ' here.
        If Not brush Is Nothing Then brush.Dispose()
        If Not pn Is Nothing Then pn.Dispose()
        pn1.Dispose()


    End Sub

    ''' <summary>
    ''' Writes the opening into a DXF model as lines and arcs, in the same shapes Update draws. Each
    ''' entity takes its layer and line type by looking them up in mdl by name, not by creating
    ''' them, and its colour from the polyline through setDxfEntityColorFromCsEntity.
    ''' </summary>
    Friend Sub Export(ByRef mdl As WW.Cad.Model.DxfModel)
        If UnableToFit Then Exit Sub
        Dim pline As CsPolyline = Parent.ParentEntity
        Dim p, p1, p2 As Point
        Dim angle As Double
        Dim lD As Double
        Dim doc As CsDocument = pline.Document
        Dim ld1 As CsLayer
        Dim txtString As String

        'Calculates the angle relative to the Parent Polyline
        angle = getAngle(StartPoint, EndPoint)
        ' The fitted opening length, equal to Width after snapping. It is the DoorSingle arc
        ' radius and twice each DoorDouble arc radius.
        Dim opLength As Double = getDistance(StartPoint, EndPoint)

        Dim p_line As WW.Cad.Model.Entities.DxfLine
        Dim p_arc As WW.Cad.Model.Entities.DxfArc

        Dim vert As WW.Cad.Model.Entities.DxfLwPolyline.Vertex
        Dim pt As WW.Math.Point2D
        Dim nPt As Point

        Dim lThick As Double
        Dim lType As WW.Cad.Model.Tables.DxfLineType

        Select Case Type
            Case CsDoorWindowType.Door
                txtString = "Doors"
            Case CsDoorWindowType.Window
                txtString = "Windows"
        End Select

        'defining line thickness
        If Parent.LineThickness.Inherited Then
            lThick = doc.Layers.Item(txtString).LineThickness
        Else
            lThick = Parent.LineThickness.Thickness
        End If

        'defining line type 
        If pline.ParentType = CsParentType.Symbol Or pline.ParentType = CsParentType.SymbolReference Then
            lType = mdl.LineTypes.Item(getDxfLineStyleName(pline.LineStyle, True))
        Else
            lType = mdl.LineTypes.Item(getDxfLineStyleName(pline.LineStyle, False))
        End If

        'DRAWING THE DW
        Dim diam As Single
        Select Case Style
            Case CsDoorWindowStyle.DoorSingle
                diam = CType(Width * 2, Single)

                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With

                p_arc = New WW.Cad.Model.Entities.DxfArc
                With p_arc
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_arc)
                End With

                ' Same hinge test as Update. DXF arcs run counterclockwise from StartAngle to
                ' EndAngle, so each pair lists the lower bearing first and the arc covers only the
                ' 45 degrees between wall and leaf. Example: wall direction 30, hinge at
                ' StartPoint, IsLeft: leaf at 75, arc from 30 to 75.
                If getDistance(OrientationPoint, StartPoint) + (Width / 100) < getDistance(OrientationPoint, EndPoint) Then
                    If IsLeft Then
                        nPt = getPointPolar(EndPoint, Width, angle + 135)

                        'Line
                        p_line.Start = convDxfPoint(EndPoint)
                        p_line.End = convDxfPoint(nPt)
                        mdl.Entities.Add(p_line)

                        'Main Arc
                        p_arc.Center = convDxfPoint(EndPoint)
                        p_arc.Radius = opLength
                        p_arc.StartAngle = convDegreeToRadian(angle + 135)
                        p_arc.EndAngle = convDegreeToRadian(angle + 180)
                        mdl.Entities.Add(p_arc)
                    Else
                        ' angle + 225 is the same bearing that Update reaches with angle - 135.
                        nPt = getPointPolar(EndPoint, Width, angle + 225)
                        'Line
                        p_line.Start = convDxfPoint(EndPoint)
                        p_line.End = convDxfPoint(nPt)
                        mdl.Entities.Add(p_line)

                        'Main Arc
                        p_arc.Center = convDxfPoint(EndPoint)
                        p_arc.Radius = opLength
                        p_arc.StartAngle = convDegreeToRadian(angle + 180)
                        p_arc.EndAngle = convDegreeToRadian(angle + 225)
                        mdl.Entities.Add(p_arc)
                    End If

                Else
                    If IsLeft Then
                        nPt = getPointPolar(StartPoint, Width, angle + 45)
                        'Line
                        p_line.Start = convDxfPoint(StartPoint)
                        p_line.End = convDxfPoint(nPt)
                        mdl.Entities.Add(p_line)

                        'Main Arc
                        p_arc.Center = convDxfPoint(StartPoint)
                        p_arc.Radius = opLength
                        p_arc.StartAngle = convDegreeToRadian(angle)
                        p_arc.EndAngle = convDegreeToRadian(angle + 45)
                        mdl.Entities.Add(p_arc)
                    Else
                        nPt = getPointPolar(StartPoint, Width, angle - 45)
                        'Line
                        p_line.Start = convDxfPoint(StartPoint)
                        p_line.End = convDxfPoint(nPt)
                        mdl.Entities.Add(p_line)

                        'Main Arc
                        p_arc.Center = convDxfPoint(StartPoint)
                        p_arc.Radius = opLength
                        p_arc.StartAngle = convDegreeToRadian(angle - 45)
                        p_arc.EndAngle = convDegreeToRadian(angle)
                        mdl.Entities.Add(p_arc)
                    End If
                End If

            Case CsDoorWindowStyle.DoorDouble
                ' oP1 is the midpoint where the two leaves meet when closed.
                Dim lDW As Single = HalfWidth / 2
                Dim oP1 As Point
                oP1.X = ((EndPoint.X - StartPoint.X) / 2) + StartPoint.X
                oP1.Y = ((EndPoint.Y - StartPoint.Y) / 2) + StartPoint.Y

                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With

                p_arc = New WW.Cad.Model.Entities.DxfArc
                With p_arc
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_arc)
                End With

                If IsLeft Then
                    nPt = getPointPolar(StartPoint, HalfWidth, angle + 45)

                    'Line1
                    p_line.Start = convDxfPoint(StartPoint)
                    p_line.End = convDxfPoint(nPt)
                    mdl.Entities.Add(p_line)

                    'Main Arc 1
                    p_arc.Center = convDxfPoint(StartPoint)
                    ' Half the opening length, matching the HalfWidth leaf, since the two leaves
                    ' meet at the midpoint.
                    p_arc.Radius = opLength / 2
                    p_arc.StartAngle = convDegreeToRadian(angle)
                    p_arc.EndAngle = convDegreeToRadian(angle + 45)
                    mdl.Entities.Add(p_arc)
                Else
                    nPt = getPointPolar(StartPoint, HalfWidth, angle - 45)
                    'Line1
                    p_line.Start = convDxfPoint(StartPoint)
                    p_line.End = convDxfPoint(nPt)
                    mdl.Entities.Add(p_line)

                    'Main Arc 1
                    p_arc.Center = convDxfPoint(StartPoint)
                    p_arc.Radius = opLength / 2
                    p_arc.StartAngle = convDegreeToRadian(angle - 45)
                    p_arc.EndAngle = convDegreeToRadian(angle)
                    mdl.Entities.Add(p_arc)
                End If

                ' New entities for the second leaf. The first pair is already in mdl.Entities, and
                ' changing it would move the first leaf instead.
                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With

                p_arc = New WW.Cad.Model.Entities.DxfArc
                With p_arc
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_arc)
                End With

                If IsLeft Then
                    nPt = getPointPolar(EndPoint, HalfWidth, angle + 135)

                    'Line2
                    p_line.Start = convDxfPoint(EndPoint)
                    p_line.End = convDxfPoint(nPt)
                    mdl.Entities.Add(p_line)

                    'Main Arc 2
                    p_arc.Center = convDxfPoint(EndPoint)
                    p_arc.Radius = opLength / 2
                    p_arc.StartAngle = convDegreeToRadian(angle + 135)
                    p_arc.EndAngle = convDegreeToRadian(angle + 180)
                    mdl.Entities.Add(p_arc)
                Else
                    nPt = getPointPolar(EndPoint, HalfWidth, angle - 135)

                    'Line2
                    p_line.Start = convDxfPoint(EndPoint)
                    p_line.End = convDxfPoint(nPt)
                    mdl.Entities.Add(p_line)

                    'Main Arc 2
                    p_arc.Center = convDxfPoint(EndPoint)
                    p_arc.Radius = opLength / 2
                    ' Bearings 180 to 225 trace the span next to the angle - 135 leaf, listed
                    ' counterclockwise.
                    p_arc.StartAngle = convDegreeToRadian(angle + 180)
                    p_arc.EndAngle = convDegreeToRadian(angle + 225)
                    mdl.Entities.Add(p_arc)
                End If


            ' Same two half-length panels as Update, offset by lThick to opposite sides of the
            ' wall line.
            Case CsDoorWindowStyle.DoorSliding
                Dim midP As Point
                midP.X = ((EndPoint.X - StartPoint.X) / 2) + StartPoint.X
                midP.Y = ((EndPoint.Y - StartPoint.Y) / 2) + StartPoint.Y
                Dim edgeP, edgeP1 As Point

                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With


                If IsLeft Then
                    edgeP = getPointPolar(StartPoint, lThick, angle + 90)
                    edgeP1 = getPointPolar(midP, lThick, angle + 90)
                Else
                    edgeP = getPointPolar(StartPoint, lThick, angle - 90)
                    edgeP1 = getPointPolar(midP, lThick, angle - 90)
                End If
                p_line.Start = convDxfPoint(edgeP)
                p_line.End = convDxfPoint(edgeP1)
                mdl.Entities.Add(p_line)

                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With

                If IsLeft Then
                    edgeP = getPointPolar(EndPoint, lThick, angle - 90)
                    edgeP1 = getPointPolar(midP, lThick, angle - 90)
                Else
                    edgeP = getPointPolar(EndPoint, lThick, angle + 90)
                    edgeP1 = getPointPolar(midP, lThick, angle + 90)
                End If
                p_line.Start = convDxfPoint(edgeP)
                p_line.End = convDxfPoint(edgeP1)
                mdl.Entities.Add(p_line)

            Case CsDoorWindowStyle.WindowSingle

                'Straight line
                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With

                p_line.Start = convDxfPoint(StartPoint)
                p_line.End = convDxfPoint(EndPoint)
                mdl.Entities.Add(p_line)

            ' Two lines lThick either side of the opening line, matching Update's double pane.
            Case CsDoorWindowStyle.WindowDoublePane
                'Line 1
                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With

                Dim edgeP As Point = getPointPolar(StartPoint, lThick, angle + 90)
                Dim edgeP1 As Point = getPointPolar(EndPoint, lThick, angle + 90)
                p_line.Start = convDxfPoint(edgeP)
                p_line.End = convDxfPoint(edgeP1)
                mdl.Entities.Add(p_line)

                'Line 2
                p_line = New WW.Cad.Model.Entities.DxfLine
                With p_line
                    .Layer = mdl.Layers.Item(txtString)
                    .LineType = lType
                    .LineWeight = -3
                    setDxfEntityColorFromCsEntity(pline, p_line)
                End With

                edgeP = getPointPolar(StartPoint, lThick, angle - 90)
                edgeP1 = getPointPolar(EndPoint, lThick, angle - 90)
                p_line.Start = convDxfPoint(edgeP)
                p_line.End = convDxfPoint(edgeP1)
                mdl.Entities.Add(p_line)

        End Select
    End Sub

    ''' <summary>
    ''' An inherited colour becomes ByLayer, so the entity follows the colour of the Doors or
    ''' Windows layer it was given. Otherwise the entity's own colour is converted. Export passes
    ''' the polyline, not Parent, so the polyline's colour setting decides.
    ''' </summary>
    Private Sub setDxfEntityColorFromCsEntity(ByRef ent As CsEntity,
                                              ByRef dxfEnt As WW.Cad.Model.Entities.DxfEntity)
        With dxfEnt
            If ent.Color.Inherited Then
                .Color = WW.Cad.Model.Entities.EntityColor.ByLayer
            Else
                .Color = ConvDxfEntityColor(ent.Color.Color)
            End If
        End With
    End Sub
End Class
