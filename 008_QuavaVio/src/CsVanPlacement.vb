' Draws a live preview while a sprinkler is placed by its center and arc, into a DrawingVisual of
' its own that hangs under the document's UtilityVisual. The two Set flags select what Update
' draws: nothing before the insertion point is set, then a rubber-band line to StartPoint, then a
' filled wedge from the start angle to the end angle at the sprinkler's current performance
' radius. Setting StartPoint or EndPoint redraws at once, while InsertionPoint and the flags do
' not, so the flags and the insertion point must be set before the point whose change should show.
' Clear empties the visual and resets both flags.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

Imports System.Windows
Imports System.Windows.Media
Imports System.Math

Public Class CsVanPlacement

#Region "Declarations"

    Public pDoc As CsDocument
    Private pSprinkler As New CsSprinkler
    Private pInsertionPoint As Point
    Private pStartPoint As Point
    Private pEndPoint As Point
    Private pInsertionPointSet As Boolean
    Private pStartPointSet As Boolean
    Private dv As New DrawingVisual

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Adds this instance's own visual to UtilityVisual; each new instance adds another.
    ''' </summary>
    Public Sub New(ByVal ParentDocument As CsDocument)
        Document = ParentDocument
        Document.UtilityVisual.Children.Add(dv)
    End Sub

#End Region

#Region "Public Properties"

    Private Property Document() As CsDocument
        Get
            Return pDoc
        End Get
        Set(ByVal value As CsDocument)
            pDoc = value
        End Set
    End Property

    Public ReadOnly Property Visual() As DrawingVisual
        Get
            Return dv
        End Get
    End Property

    Public Property Sprinkler() As CsSprinkler
        Get
            Return pSprinkler
        End Get
        Set(ByVal value As CsSprinkler)
            pSprinkler = value
        End Set
    End Property

    Public Property InsertionPoint() As Point
        Get
            Return pInsertionPoint
        End Get
        Set(ByVal value As Point)
            pInsertionPoint = value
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

    Public Property InsertionPointSet() As Boolean
        Get
            Return pInsertionPointSet
        End Get
        Set(ByVal value As Boolean)
            pInsertionPointSet = value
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

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Removing and re-adding puts dv last among UtilityVisual's children, and WPF renders the last
    ''' child above its siblings.
    ''' </summary>
    Public Sub MoveToFront()
        'this method brings the van placement visual to the front of the drawing
        Document.UtilityVisual.Children.Remove(dv)
        Document.UtilityVisual.Children.Add(dv)
    End Sub

    ''' <summary>
    ''' Opening and closing a render context without drawing leaves the visual empty.
    ''' </summary>
    Public Sub Clear()
        'clear drawing context of van placement visual
        Dim dc As DrawingContext
        dc = dv.RenderOpen
        dc.Close()
        InsertionPointSet = False
        StartPointSet = False
    End Sub

    Public Sub Update()
        'update van placement visual
        'define van placement pen
        Dim pen As New Pen
        pen.Brush = New SolidColorBrush(csApp.Settings.SprinklerArcColor)
        pen.Thickness = convFeetToUnits(csApp.Settings.SprinklerArcThickness)
        pen.DashStyle = New DashStyle(GetStrokeDashArray(pen.Thickness, 1, csApp.Settings.SprinklerArcLineStyle), 0)

        'get drawing context
        Dim dc As DrawingContext
        dc = dv.RenderOpen

        'draw elements in drawing context
        If InsertionPointSet = True Then
            ' Before the start point is fixed, StartPoint tracks the cursor as the free end of a
            ' line from the center.
            If StartPointSet = False Then
                dc.DrawLine(pen, InsertionPoint, StartPoint)
            Else
                'draw arc as path geometry
                Dim radius As Double = convFeetToUnits(Sprinkler.CurrentPerformance.Radius)
                Dim startAngle As Double = getAngle(InsertionPoint, StartPoint)
                Dim endAngle As Double = getAngle(InsertionPoint, EndPoint)
                ' The sweep is brought into 0 to below 360; for example, start 300 and end 30 give
                ' -270, which becomes 90.
                Dim sweepAngle As Double = endAngle - startAngle
                If sweepAngle < 0 Then sweepAngle = sweepAngle + 360
                Dim startPt As Point = getPointPolar(InsertionPoint, radius, startAngle)
                Dim endPt As Point = getPointPolar(InsertionPoint, radius, endAngle)
                Dim pg As New PathGeometry
                Dim pf As New PathFigure
                Dim pfc As New PathFigureCollection
                Dim ps As PathSegment
                ' The figure runs from the center to the start point on the circle, along the arc
                ' to the end point, and back to the center, which closes a wedge for the fill.
                pf.StartPoint = InsertionPoint
                ps = New LineSegment
                CType(ps, LineSegment).Point = startPt
                pf.Segments.Add(ps)
                ps = New ArcSegment
                CType(ps, ArcSegment).Point = endPt
                CType(ps, ArcSegment).Size = New Size(radius, radius)
                CType(ps, ArcSegment).SweepDirection = SweepDirection.Clockwise
                ' A sweep over 180 needs the large-arc flag, since the two end points alone fit
                ' either arc.
                If sweepAngle > 180 Then
                    CType(ps, ArcSegment).IsLargeArc = True
                Else
                    CType(ps, ArcSegment).IsLargeArc = False
                End If
                pf.Segments.Add(ps)
                ps = New LineSegment
                CType(ps, LineSegment).Point = InsertionPoint
                pf.Segments.Add(ps)
                pfc.Add(pf)
                pg.Figures = pfc
                dc.DrawGeometry(New SolidColorBrush(csApp.Settings.SprinklerLayoutArcFillColor), pen, pg)
            End If
        End If

        'close drawing context
        dc.Close()
    End Sub

#End Region

End Class
