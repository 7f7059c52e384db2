' Previews sprinkler placement on one DrawingVisual, which the constructor adds to
' Document.UtilityVisual and which Update redraws from scratch whenever StartPoint, EndPoint or
' FlipSide is set. While StartPointSet is False, a single head is shown at StartPoint. Once it is
' True, the StartPoint-to-EndPoint line yields either one head aimed along it or a row of heads
' spaced along it. Update rebuilds LayoutPoints on each call and passes each point to
' DrawSprinklerArc, which draws a wedge, circle, rotated rectangle or plain symbol according to
' Sprinkler.ArcPattern. StartPointSet's setter does not redraw, so set it before moving EndPoint.
Option Explicit On
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Ink

Public Class CsSprinklerLayout
    Public pDoc As CsDocument
    ''' <summary>
    ''' Supplies the ArcPattern and CurrentPerformance radii that both Update and DrawSprinklerArc
    ''' read; the setter does not redraw, so a new sprinkler shows only after the next Update.
    ''' </summary>
    Private pSprinkler As New CsSprinkler
    Private pStartPoint As Point
    Private pEndPoint As Point
    Private pStartPointSet As Boolean
    Private pFlipSide As Boolean
    ''' <summary>
    ''' Holds this layout's whole drawing; each RenderOpen on it discards what was drawn before, so
    ''' Update and Clear replace the preview rather than add to it.
    ''' </summary>
    Private dv As New System.Windows.Media.DrawingVisual
    ''' <summary>
    ''' Update replaces this with a new Collection on every call, so a reference taken from
    ''' LayoutPoints earlier keeps the old points; read LayoutPoints again after any change.
    ''' </summary>
    Private lPoints As New Collection

    ''' <summary>
    ''' The visual is attached to UtilityVisual once, here; MoveToFront only changes its position
    ''' among the children.
    ''' </summary>
    Public Sub New(ParentDocument As CsDocument)
        Document = ParentDocument
        Document.UtilityVisual.Children.Add(dv)
    End Sub
    Private Property Document() As CsDocument
        Get
            Return pDoc
        End Get
        Set(ByVal value As CsDocument)
            pDoc = value
        End Set
    End Property
    Public Property Sprinkler() As CsSprinkler
        Get
            Return pSprinkler
        End Get
        Set(ByVal value As CsSprinkler)
            pSprinkler = value
        End Set
    End Property
    Public Property StartPoint() As Point
        Get
            Return pStartPoint
        End Get
        Set(ByVal value As Point)
            pStartPoint = value
            Update()
        End Set
    End Property
    Public Property EndPoint() As Point
        Get
            Return pEndPoint
        End Get
        Set(ByVal value As Point)
            pEndPoint = value
            Update()
        End Set
    End Property
    Public Property StartPointSet() As Boolean
        Get
            Return pStartPointSet
        End Get
        Set(ByVal value As Boolean)
            pStartPointSet = value
        End Set
    End Property
    Public Property FlipSide() As Boolean
        Get
            Return pFlipSide
        End Get
        Set(ByVal value As Boolean)
            pFlipSide = value
            Update()
        End Set
    End Property
    ''' <summary>
    ''' Holds the points computed by the last Update, each a CsLayoutPoint with a position and a
    ''' facing angle in degrees.
    ''' </summary>
    Public ReadOnly Property LayoutPoints() As Collection
        Get
            Return lPoints
        End Get
    End Property
    Public Sub MoveToFront()
        ' Removing and re-adding puts dv last in UtilityVisual.Children, so it renders over the
        ' children added before it.
        Document.UtilityVisual.Children.Remove(dv)
        Document.UtilityVisual.Children.Add(dv)
    End Sub
    ''' <summary>
    ''' Opening and at once closing a render context leaves dv empty, which erases the preview;
    ''' LayoutPoints is not emptied here. Resetting StartPointSet puts the next Update back in
    ''' single-head mode.
    ''' </summary>
    Public Sub Clear()
        Dim dc As System.Windows.Media.DrawingContext
        dc = dv.RenderOpen
        dc.Close()
        StartPointSet = False
    End Sub
    ''' <summary>
    ''' Recomputes LayoutPoints and redraws them in one pass: every drawing call goes into the
    ''' single context opened here, and the result is committed by dc.Close at the end.
    ''' </summary>
    Public Sub Update()
        Dim spRadius, spSpacing As Double
        Dim iSprinklers As Integer
        Dim dxStep As Double
        Dim dAngle As Double
        Dim dBeamAngle As Double
        Dim itr As Integer
        Dim lp As New CsLayoutPoint
        Dim dc As System.Windows.Media.DrawingContext
        dc = dv.RenderOpen
        lPoints = New Collection
        ' Before the start is fixed, a single preview head sits at StartPoint facing 0 degrees and
        ' is drawn with its full circle guide.
        If StartPointSet = False Then
            lp.Point = StartPoint
            lp.Angle = 0
            lPoints.Add(lp)
            DrawSprinklerArc(dc, lp, True)
        Else
            ' dAngle receives getDistance's result and is compared against radii below, so it is a
            ' length; dBeamAngle is the direction of the line, used as the facing of single heads
            ' and as the base angle for row heads.
            dAngle = getDistance(StartPoint, EndPoint)
            dBeamAngle = getAngle(StartPoint, EndPoint)
            ' A numeric ArcPattern spaces heads by the full Radius, while each named rectangular
            ' pattern uses half of it. Any other non-numeric pattern leaves spRadius at 0.
            If IsNumeric(Sprinkler.ArcPattern) Then
                spRadius = convFeetToUnits(Sprinkler.CurrentPerformance.Radius)
                spSpacing = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2)
            Else
                Select Case Sprinkler.ArcPattern
                    Case "CST" 'corner, same throw
                        spRadius = convFeetToUnits(Sprinkler.CurrentPerformance.Radius / 2)
                        spSpacing = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2 / 2)
                    Case "EST" 'end, same throw
                        spRadius = convFeetToUnits(Sprinkler.CurrentPerformance.Radius / 2)
                        spSpacing = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2 / 2)
                    Case "SST" 'side, same throw
                        spRadius = convFeetToUnits(Sprinkler.CurrentPerformance.Radius / 2)
                        spSpacing = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2 / 2)
                    Case "SQ" 'square
                        spRadius = convFeetToUnits(Sprinkler.CurrentPerformance.Radius / 2)
                        spSpacing = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2 / 2)
                    Case "LC" 'corner, like throw
                        spRadius = convFeetToUnits(Sprinkler.CurrentPerformance.Radius / 2)
                        spSpacing = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2 / 2)
                    Case "RC" 'corner, rectangular
                        spRadius = convFeetToUnits(Sprinkler.CurrentPerformance.Radius / 2)
                        spSpacing = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2 / 2)
                End Select
            End If
            ' A zero radius, from missing performance data or an unlisted pattern, gives one head
            ' aimed along the line, optionally moved MultipleSprinklerOffset along the beam from
            ' StartPoint.
            If spRadius = 0 Then
                'must be a circular sprinkler that is not in the list
                If csApp.Settings.UseMultipleSprinklerOffset Then
                    lp.Point = getPointPolar(StartPoint, convFeetToUnits(csApp.Settings.MultipleSprinklerOffset), dBeamAngle)
                Else
                    lp.Point = StartPoint
                End If
                lp.Angle = dBeamAngle
                lPoints.Add(lp)
                DrawSprinklerArc(dc, lp, False)
            ElseIf dAngle <= spRadius * 3 Then
                If csApp.Settings.UseMultipleSprinklerOffset Then
                    lp.Point = getPointPolar(StartPoint, convFeetToUnits(csApp.Settings.MultipleSprinklerOffset), dBeamAngle)
                Else
                    lp.Point = StartPoint
                End If
                lp.Angle = dBeamAngle
                lPoints.Add(lp)
                DrawSprinklerArc(dc, lp, False)
            Else
                ' Longer lines become a row. Without Shift the count is rounded and the spacing
                ' stretches to fit: length 50 with radius 12 gives CInt(4.17) = 4 and dxStep 12.5.
                ' With Shift the spacing stays at the radius and the count is truncated: Int(4.17)
                ' = 4, dxStep 12. This branch needs a length above three radii, so iSprinklers is
                ' at least 3.
                If ShiftPressed Then
                    iSprinklers = Int(dAngle / spRadius)
                    dxStep = spRadius
                Else
                    iSprinklers = CInt(dAngle / spRadius)
                    dxStep = dAngle / iSprinklers
                End If
                ' Only positions 1 to iSprinklers-1 get heads, so none sit at either end; the
                ' example above places heads at 12.5, 25 and 37.5 from StartPoint.
                For itr = 1 To iSprinklers - 1
                    lp = New CsLayoutPoint
                    lp.Point = getPointPolar(StartPoint, dxStep * itr, dBeamAngle)
                    ' Row heads face perpendicular to the line, to one side or the other depending
                    ' on FlipSide; a beam of 30 gives -60, wrapped to 300, or 120 when flipped.
                    If FlipSide = False Then
                        lp.Angle = dBeamAngle - 90
                    Else
                        lp.Angle = dBeamAngle + 90
                    End If
                    If lp.Angle < 0 Then
                        lp.Angle = lp.Angle + 360
                    End If
                    ' The offset moves each row head along its own facing, away from the line,
                    ' rather than along the beam as it does for single heads.
                    If csApp.Settings.UseMultipleSprinklerOffset Then
                        lp.Point = getPointPolar(lp.Point, convFeetToUnits(csApp.Settings.MultipleSprinklerOffset), lp.Angle)
                    End If
                    lPoints.Add(lp)
                Next
                ' The row is drawn only after every point is collected, and the full circle guide
                ' is off for all line and row heads.
                For Each lp In lPoints
                    DrawSprinklerArc(dc, lp, False)
                Next
            End If
        End If
        dc.Close()
    End Sub
    ''' <summary>
    ''' Draws one head at layoutPoint into the caller's open context, using the sprinkler's full
    ''' performance radii rather than the halved values Update uses for spacing.
    ''' </summary>
    Public Sub DrawSprinklerArc(ByRef dc As System.Windows.Media.DrawingContext, layoutPoint As CsLayoutPoint, Optional ShowFullCircleGuide As Boolean = True)
        Dim eg As New System.Windows.Media.PathGeometry
        Dim pf As New System.Windows.Media.PathFigure
        Dim pfc As New System.Windows.Media.PathFigureCollection
        Dim ps As New System.Windows.Media.PolyLineSegment
        Dim lp As CsLayoutPoint = layoutPoint
        ' spRadius is the throw for arcs and one rectangle dimension; spRadius2 is the other
        ' rectangle dimension.
        Dim spRadius As Double = convFeetToUnits(Sprinkler.CurrentPerformance.Radius)
        Dim spRadius2 As Double = convFeetToUnits(Sprinkler.CurrentPerformance.Radius2)
        Dim pn As New Pen
        pn.Brush = New SolidColorBrush(csApp.Settings.SprinklerArcColor)
        pn.Thickness = convFeetToUnits(csApp.Settings.SprinklerArcThickness)
        ' Dash lengths come from GetStrokeDashArray, given the pen thickness, a 3-foot base and
        ' the configured line style.
        pn.DashStyle = New System.Windows.Media.DashStyle(GetStrokeDashArray(pn.Thickness, convFeetToUnits(3), csApp.Settings.SprinklerArcLineStyle), 0)

        ' With no usable radius, the head is a fixed-size symbol circle sized by
        ' SymbolScaleIrrigation(1), plus a line from its center toward lp.Angle that shows its
        ' facing.
        If spRadius <= 0 And spRadius2 <= 0 Then
            'must be a circular sprinkler that is not in the list
            Dim egCircle As New System.Windows.Media.EllipseGeometry
            Dim Radius As Double = csApp.Settings.SymbolScaleIrrigation(1)
            Dim dirPoint As Point = getPointPolar(lp.Point, Radius, lp.Angle)
            egCircle.Center = lp.Point
            egCircle.RadiusX = Radius
            egCircle.RadiusY = Radius
            eg.AddGeometry(egCircle)
            dc.DrawGeometry(Nothing, New Pen(Brushes.Black, convFeetToUnits(csApp.Settings.SprinklerArcThickness)), eg)
            dc.DrawLine(New Pen(Brushes.Black, convFeetToUnits(csApp.Settings.SprinklerArcThickness)), lp.Point, dirPoint)
        Else
            ' Numeric arcs below 360 degrees are drawn as a pie wedge; 360 or more as a filled
            ' circle.
            If IsNumeric(Sprinkler.ArcPattern) Then
                If Sprinkler.ArcPattern < 360 Then
                    Dim seg As New System.Windows.Media.ArcSegment
                    Dim CutSeg As System.Windows.Media.LineSegment
                    ' The wedge's edges lie half the arc to either side of the facing: a 90-degree
                    ' head at angle 0 spans -45 to 45.
                    Dim Point1 As Point = getPointPolar(lp.Point, spRadius, lp.Angle - Sprinkler.ArcPattern / 2)
                    Dim Point2 As Point = getPointPolar(lp.Point, spRadius, lp.Angle + Sprinkler.ArcPattern / 2)
                    ' The orange half-thickness edge lines, and the guide circle when requested,
                    ' are drawn before the filled wedge, so the wedge paints over them.
                    If Sprinkler.ArcPattern <> 360 Then
                        Dim pn1 As New Pen(Brushes.Orange, pn.Thickness / 2)
                        Dim pn2 As New Pen(Brushes.Orange, pn.Thickness / 2)
                        dc.DrawLine(pn1, lp.Point, Point1)
                        dc.DrawLine(pn1, lp.Point, Point2)
                        If ShowFullCircleGuide Then dc.DrawEllipse(Nothing, pn2, lp.Point, spRadius, spRadius)
                    End If
                    ' The outline runs from the center out to Point1, along a clockwise arc to
                    ' Point2, then back to the center. IsLargeArc must be set above 180 degrees,
                    ' or WPF would take the shorter arc between the same endpoints and a
                    ' 270-degree head would draw as 90.
                    pf.StartPoint = layoutPoint.Point
                    CutSeg = New System.Windows.Media.LineSegment
                    CutSeg.Point = Point1
                    pf.Segments.Add(CutSeg)
                    seg.Point = Point2
                    seg.Size = New System.Windows.Size(spRadius, spRadius)
                    seg.SweepDirection = System.Windows.Media.SweepDirection.Clockwise
                    If Sprinkler.ArcPattern > 180 Then
                        seg.IsLargeArc = True
                    Else
                        seg.IsLargeArc = False
                    End If
                    pf.Segments.Add(seg)
                    CutSeg = New System.Windows.Media.LineSegment
                    CutSeg.Point = layoutPoint.Point
                    pf.Segments.Add(CutSeg)
                    pfc.Add(pf)
                    eg.Figures = pfc
                    dc.DrawGeometry(New SolidColorBrush(csApp.Settings.SprinklerLayoutArcFillColor), pn, eg)
                Else
                    'it is a 360 degree sprinkler
                    Dim egCircle As New System.Windows.Media.EllipseGeometry
                    egCircle.Center = lp.Point
                    egCircle.RadiusX = spRadius
                    egCircle.RadiusY = spRadius
                    eg.AddGeometry(egCircle)
                    dc.DrawGeometry(New SolidColorBrush(csApp.Settings.SprinklerLayoutArcFillColor), pn, eg)
                End If
            Else
                'non variable arc spray head
                Dim p As New Point
                ' Each named pattern is a rectangle listed as five corners, with the first
                ' repeated last to close it, laid out as if facing 90 degrees with the head at
                ' lp.Point. CST and SQ are centered on the head, EST and SST extend one way in Y
                ' from it, and LC and RC reach to one side in X. An unknown name adds no corners.
                Dim pc As New System.Windows.Media.PointCollection
                Dim ppc As New System.Windows.Media.PointCollection
                Select Case Sprinkler.ArcPattern
                    Case "CST"  'corner, same throw
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y + spRadius2 / 2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius / 2
                        p.Y = lp.Point.Y + spRadius2 / 2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius / 2
                        p.Y = lp.Point.Y - spRadius2 / 2
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y - spRadius2 / 2
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y + spRadius2 / 2
                        pc.Add(p)
                    Case "EST"  'end, same throw
                        p.X = lp.Point.X - spRadius2 / 2
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius2 / 2
                        p.Y = lp.Point.Y + spRadius
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius2 / 2
                        p.Y = lp.Point.Y + spRadius
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius2 / 2
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius2 / 2
                        p.Y = lp.Point.Y
                        pc.Add(p)
                    Case "SST"
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius / 2
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius / 2
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                    Case "SQ"
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y + spRadius / 2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius / 2
                        p.Y = lp.Point.Y + spRadius / 2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius / 2
                        p.Y = lp.Point.Y - spRadius / 2
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y - spRadius / 2
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius / 2
                        p.Y = lp.Point.Y + spRadius / 2
                        pc.Add(p)
                    Case "LC"
                        p.X = lp.Point.X
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                        p.X = lp.Point.X + spRadius
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                    Case "RC"
                        p.X = lp.Point.X - spRadius
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                        p.X = lp.Point.X
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                        p.X = lp.Point.X
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius
                        p.Y = lp.Point.Y
                        pc.Add(p)
                        p.X = lp.Point.X - spRadius
                        p.Y = lp.Point.Y + spRadius2
                        pc.Add(p)
                End Select
                ' Rotating all corners about the head by Angle-90 turns the 90-degree layout to
                ' the head's facing; at 90 the corners stay where they are.
                If lp.Angle <> 90 Then
                    Dim rt As New RotateTransform
                    rt.CenterX = lp.Point.X
                    rt.CenterY = lp.Point.Y
                    rt.Angle = lp.Angle - 90
                    For i As Integer = 0 To pc.Count - 1
                        pc(i) = rt.Transform(pc(i))
                    Next
                End If
                ' With no corners, from an unrecognized pattern, nothing is drawn for this head.
                If pc.Count = 0 Then Exit Sub
                ' The first corner starts the figure and the rest form one polyline; the repeated
                ' corner closes the outline.
                pf.StartPoint = pc(0)
                For i As Integer = 1 To pc.Count - 1
                    ppc.Add(pc(i))
                Next
                ps.Points = ppc
                pf.Segments.Add(ps)
                pfc.Add(pf)
                eg.Figures = pfc
                dc.DrawGeometry(New SolidColorBrush(csApp.Settings.SprinklerLayoutArcFillColor), pn, eg)
            End If
        End If
    End Sub
End Class
