' Models a drawable arc that keeps three stored points and reads them in one of two ways: as
' center, start and end in the CenterPoint type, or as three points on the curve in the
' ThroughPoint type. Update turns them into the derived centerPoint, startPoint and endPoint and
' builds the WPF geometry in Path, which is then drawn into the main or selection visual, the fill
' visual and the grip visual. StartAngle, EndAngle, Angle, Radius and Length are computed from
' those derived fields, as are printing and DXF export. So all of them reflect the last Update,
' and the offset, rotate and scale methods leave them stale until Update runs again. Save and Load
' share one field order, and Load skips fields according to the file revision.
Option Strict Off
Option Explicit On
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports System.Printing
Public Class CsArc
    Inherits CsEntity

    Public ReadOnly Property Length() As Double
        Get
            ' Arc length as the circumference scaled by the swept fraction, for example radius 10
            ' and Angle 90 give 2·π·10·0.25 ≈ 15.71.
            Return Radius * 2 * Math.PI * (Angle / 360)
        End Get
    End Property

#Region "vars"

    ''' <summary>
    ''' Meaning depends on Type: Point1 is the center in CenterPoint arcs and the first point on the
    ''' curve in ThroughPoint arcs.
    ''' </summary>
    Private pPoint1 As Point
    ''' <summary>
    ''' Start point of a CenterPoint arc, or the middle point on the curve of a ThroughPoint arc.
    ''' </summary>
    Private pPoint2 As Point
    ''' <summary>
    ''' For CenterPoint arcs only its direction from Point1 counts, because Update moves it onto the
    ''' circle through Point2.
    ''' </summary>
    Private pPoint3 As Point
    ''' <summary>
    ''' Derived by Update; all the angle, radius and export members read these three fields rather
    ''' than the stored points.
    ''' </summary>
    Friend centerPoint As Point
    Friend startPoint As Point
    Friend endPoint As Point
    ''' <summary>
    ''' Update draws an arc only when the first two flags are set, draws a straight line when only
    ''' the first is set, and clears the path otherwise.
    ''' </summary>
    Private p1Set As Boolean
    Private p2Set As Boolean
    Private p3Set As Boolean
    ''' <summary>
    ''' Load reads the type only for revisions above 42, so arcs from older files keep this
    ''' CenterPoint default.
    ''' </summary>
    Private pType As CsArcType = CsArcType.CenterPoint
    Friend PipePolyline As CsPolyline
#End Region


    ''' <summary>
    ''' Wires the arc into the visual tree chosen by its parent's type and copies the document's
    ''' active drawing settings.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object)
        Me.Parent = ParentContainer
        Me.Handle = generateHandle()
        ' FillVisual is added before MainVisual so the fill renders underneath the outline.
        Me.EntityVisual.Children.Add(Me.FillVisual)
        Me.EntityVisual.Children.Add(Me.MainVisual)
        Select Case Me.ParentType
            Case CsParentType.Document
                Me.Document = CType(Me.Parent, CsDocument)
                Me.SheetNumber = Me.Document.ActiveSheetNumber
                ' The layer comes from the parent's active layer, and the sheet decides whether
                ' the visual goes to the master drawing or the normal drawing.
                Me.Layer = Me.Parent.ActiveLayer.Name
                If Me.Document.Sheets(Me.SheetNumber).IsMasterSheet = True Then
                    Me.Document.MasterDrawing.Children.Add(Me.EntityVisual)
                Else
                    Me.Document.Drawing.Children.Add(Me.EntityVisual)
                End If
            Case CsParentType.Symbol
                Me.Document = CType(Me.Parent.Document, CsDocument)
                Me.Parent.EntityVisual.Children.Add(Me.EntityVisual)
            Case CsParentType.SymbolReference
                Me.Document = CType(Me.Parent.Document, CsDocument)
                Me.Parent.EntityVisual.Children.Add(Me.EntityVisual)
                ' Only symbol references also host the arc's selection visual; plain symbols
                ' attach just the entity visual.
                Me.Parent.SelectionVisual.Children.Add(Me.SelectionVisual)
        End Select
        If Not Me.Document Is Nothing Then
            ' Color and thickness are taken as clones, while the line style is assigned directly
            ' from the document setting.
            Me.Color = CType(Me.Document.ActiveColor.Clone, CsColor)
            Me.LineStyle = Me.Document.ActiveLineStyle
            Me.LineThickness = CType(Me.Document.ActiveLineThickness.Clone, CsLineThickness)
        End If
    End Sub


#Region "properties"
    Public Property Type() As CsArcType
        Get
            Return Me.pType
        End Get
        Set(ByVal Value As CsArcType)
            Me.pType = Value
        End Set
    End Property
    Public Property Point1() As Point
        Get
            Return pPoint1
        End Get
        Set(ByVal Value As Point)
            pPoint1 = Value
        End Set
    End Property
    Public Property Point2() As Point
        Get
            Return pPoint2
        End Get
        Set(ByVal Value As Point)
            pPoint2 = Value
        End Set
    End Property
    Public Property Point3() As Point
        Get
            Return pPoint3
        End Get
        Set(ByVal Value As Point)
            pPoint3 = Value
        End Set
    End Property
    Public ReadOnly Property StartAngle() As Double
        Get
            ' getAngle gives the direction from the derived center to the derived start point, in
            ' the degree range that Angle compares against 360.
            Return getAngle(centerPoint, startPoint)
        End Get
    End Property
    Public ReadOnly Property EndAngle() As Double
        Get
            Return getAngle(centerPoint, endPoint)
        End Get
    End Property
    ''' <summary>
    ''' Sweep from StartAngle to EndAngle with wrap-around, for example start 300 and end 30 give 30
    ''' + 360 − 300 = 90. Equal angles count as a full 360-degree circle, which Update and printing
    ''' draw as an ellipse.
    ''' </summary>
    Public ReadOnly Property Angle() As Double
        Get
            If EndAngle < StartAngle Then
                Return EndAngle + 360 - StartAngle
            ElseIf EndAngle = StartAngle Then
                Return 360
            Else
                Return EndAngle - StartAngle
            End If
        End Get
    End Property
    Public ReadOnly Property Radius() As Double
        Get
            ' For CenterPoint arcs Update projects the end point onto this radius, so measuring to
            ' the start point alone matches both ends.
            Return getDistance(centerPoint, startPoint)
        End Get
    End Property
    Friend Property Point1Set() As Boolean
        Get
            Return p1Set
        End Get
        Set(ByVal Value As Boolean)
            p1Set = Value
        End Set
    End Property
    Friend Property Point2Set() As Boolean
        Get
            Return p2Set
        End Get
        Set(ByVal Value As Boolean)
            p2Set = Value
        End Set
    End Property
    Friend Property Point3Set() As Boolean
        Get
            Return p3Set
        End Get
        Set(ByVal Value As Boolean)
            p3Set = Value
        End Set
    End Property

#End Region

#Region "methods"
    ''' <summary>
    ''' Detaches the arc from every place it may live. Each step has its own Try, so a collection
    ''' that does not hold the arc doesn't stop the remaining removals.
    ''' </summary>
    Public Overrides Sub Delete(Optional ByVal CancelUndo As Boolean = False)
        Try
            ' The arc is removed from both the normal and the master drawing because the
            ' constructor may have placed it in either.
            Document.Drawing.Children.Remove(Me.EntityVisual)
        Catch ex As Exception
        End Try
        Try
            Document.MasterDrawing.Children.Remove(Me.EntityVisual)
        Catch ex As Exception

        End Try
        Try
            Document.Selection.SelectionVisual.Children.Remove(Me.SelectionVisual)
        Catch ex As Exception
        End Try
        Try
            Document.Selection.GripVisual.Children.Remove(Me.GripVisual)
        Catch ex As Exception
        End Try
        Try
            Document.Entities.Remove(Me.Handle)
        Catch ex As Exception
        End Try
        Try
            If Document.Selection.Items.Contains(Me.Handle) Then
                Document.Selection.Items.Remove(Me.Handle)
            End If
        Catch ex As Exception
        End Try
        ' Unless undo is cancelled, the deleted arc is kept in DeleteHold.
        If CancelUndo = False Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tests a click against the stroke, widened to a tolerance, and against the filled area when a
    ''' fill is set.
    ''' </summary>
    Public Overrides Function SelectHitTest(ByVal hitPoint As Point) As Boolean
        Dim lineHitPointPen As New Pen
        Dim tolerance As Double
        Select Case Me.ParentType
            Case CsParentType.Document
                ' The tolerance starts at the effective line thickness, resolved through
                ' inheritance: the arc's own thickness, else its layer's for document arcs. For
                ' symbol references it falls back to the reference's own thickness, else the
                ' reference's layer.
                If Me.LineThickness.Inherited Then
                    tolerance = Document.Layers(Me.Layer).LineThickness
                Else
                    tolerance = Me.LineThickness.Thickness
                End If
            Case CsParentType.SymbolReference
                Dim SymbolRef As CsSymbolReference = CType(Me.Parent, CsSymbolReference)
                If Me.LineThickness.Inherited Then
                    If SymbolRef.LineThickness.Inherited Then
                        tolerance = Document.Layers(SymbolRef.Layer).LineThickness
                    Else
                        tolerance = SymbolRef.LineThickness.Thickness
                    End If
                Else
                    tolerance = Me.LineThickness.Thickness
                End If
        End Select
        ' The tolerance is raised to at least selDistance·2 screen units converted to drawing
        ' units, for example selDistance 4 at Scale 2 gives 4 units even for a thickness of 1.
        ' Arcs under a plain Symbol start from 0 and so always get this minimum.
        If selDistance * 2 / Document.Scale > tolerance Then
            tolerance = selDistance * 2 / Document.Scale
        End If
        lineHitPointPen.Brush = Media.Brushes.Black
        lineHitPointPen.Thickness = tolerance
        lineHitPointPen.DashStyle = DashStyles.Solid
        ' The hit point is tested against a pen of the tolerance width, which is why the pen
        ' thickness carries the pick distance.
        If Path.StrokeContains(lineHitPointPen, hitPoint, 0.001, ToleranceType.Relative) = True Then
            Return True
        ElseIf Not Me.Fill.Type = CsFillType.None Then
            If Path.FillContains(hitPoint, 0.001, ToleranceType.Relative) = True Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the grip index for a click, 0 to 2 for Point1 to Point3, or −1 when none is close.
    ''' Distances are multiplied by Scale so the test is in screen units, and because later checks
    ''' overwrite earlier ones, Point2 wins over Point3 and Point3 over Point1 when grips overlap.
    ''' </summary>
    Public Overrides Function GripHitTest(ByVal hitPoint As Point) As Integer
        Dim distance As Double
        Dim gripPoint As Integer = -1
        distance = getDistance(hitPoint, Me.Point1)
        If distance * Document.Scale < selDistance Then gripPoint = 0
        distance = getDistance(hitPoint, Me.Point3)
        If distance * Document.Scale < selDistance Then gripPoint = 2
        distance = getDistance(hitPoint, Me.Point2)
        If distance * Document.Scale < selDistance Then gripPoint = 1
        Return gripPoint
    End Function

    ''' <summary>
    ''' Applies a grip drag to the stored points and redraws with grips shown.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)
        Dim distancePoint As Point
        Select Case Me.Type
            Case CsArcType.CenterPoint
                Select Case index
                    Case 1
                        Me.Point2 = toPoint
                    Case 2
                        Me.Point3 = toPoint
                    ' Any other index, including 0 for the center grip, moves the whole arc by the
                    ' offset of toPoint from Point1. For example Point1 at (0,0) dragged to (5,2)
                    ' shifts all three points by (5,2).
                    Case Else
                        distancePoint.X = toPoint.X - Me.Point1.X
                        distancePoint.Y = toPoint.Y - Me.Point1.Y
                        pPoint1.X = pPoint1.X + distancePoint.X
                        pPoint1.Y = pPoint1.Y + distancePoint.Y
                        pPoint2.X = pPoint2.X + distancePoint.X
                        pPoint2.Y = pPoint2.Y + distancePoint.Y
                        pPoint3.X = pPoint3.X + distancePoint.X
                        pPoint3.Y = pPoint3.Y + distancePoint.Y
                End Select
            ' Through-point arcs move just the single dragged point; indexes outside 0 to 2 change
            ' nothing but still trigger the redraw.
            Case CsArcType.ThroughPoint
                Select Case index
                    Case 0
                        Me.Point1 = toPoint
                    Case 1
                        Me.Point2 = toPoint
                    Case 2
                        Me.Point3 = toPoint
                End Select
        End Select
        Me.Update(CsUpdateType.SelectionWithGrips)
    End Sub
    ''' <summary>
    ''' Writes the arc in the exact order Load reads it back, after a type tag; Load begins at
    ''' Handle, so the tag must already be consumed before Load is called.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsArc")           'tag
        bw.Write(Me.Handle)
        bw.Write(Me.Layer)
        bw.Write(Me.Color.Inherited)
        bw.Write(Me.Color.Color.R)
        bw.Write(Me.Color.Color.G)
        bw.Write(Me.Color.Color.B)
        bw.Write(CInt(Me.LineStyle))
        bw.Write(Me.LineThickness.Inherited)
        bw.Write(Me.LineThickness.Thickness)
        bw.Write(CInt(Me.Type))
        bw.Write(Me.Point1.X)
        bw.Write(Me.Point1.Y)
        bw.Write(Me.Point2.X)
        bw.Write(Me.Point2.Y)
        bw.Write(Me.Point3.X)
        bw.Write(Me.Point3.Y)
        bw.Write(Me.Elevation)
        Me.Fill.SaveFill(bw)
        bw.Write(Me.SheetNumber)
        ' Load reads a type name at this position, so an arc without data writes the string
        ' "Nothing" there.
        If Me.DataObject Is Nothing Then
            bw.Write("Nothing")
        Else
            Me.DataObject.Save(bw)
        End If
        bw.Write(Me.overrideScale)
        bw.Write(Me.overridedScale)
    End Sub
    ''' <summary>
    ''' Reads the fields in Save's order, skipping those whose revision gate marks them as absent
    ''' from older files. Skipped fields keep the values the constructor set.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Me.Handle = br.ReadString
        Me.Layer = br.ReadString
        If rev > 23 Then
            Me.Color.Inherited = br.ReadBoolean
            Me.Color.Color.R = br.ReadByte
            Me.Color.Color.G = br.ReadByte
            Me.Color.Color.B = br.ReadByte
            Me.LineStyle = CType(br.ReadInt32, CsLineStyle)
            Me.LineThickness.Inherited = br.ReadBoolean
            Me.LineThickness.Thickness = br.ReadDouble
        End If
        If rev > 42 Then
            Me.Type = CType(br.ReadInt32, CsArcType)
        End If
        ' VB evaluates arguments left to right, so each pair is read as X then Y, matching Save.
        Me.Point1 = New Point(br.ReadDouble, br.ReadDouble)
        Me.Point2 = New Point(br.ReadDouble, br.ReadDouble)
        Me.Point3 = New Point(br.ReadDouble, br.ReadDouble)
        ' Loaded arcs are complete, so all three flags are set for Update to draw the full arc.
        Me.p1Set = True
        Me.p2Set = True
        Me.p3Set = True
        If rev > 6 Then
            Me.Elevation = br.ReadDouble
        End If
        Me.Fill.LoadFill(br, rev)
        If rev > 9 Then
            Me.SheetNumber = br.ReadInt32
        End If
        If rev > 1 Then
            Dim dataObjectType As String = br.ReadString
            ' Pipe and wire data objects are loaded and pointed back at this arc; type names with
            ' no matching case, such as "Nothing", leave DataObject unset.
            Select Case dataObjectType
                Case "CsPipe"
                    Dim pipe As New CsPipe
                    pipe.Load(br, rev)
                    pipe.ParentEntity = Me
                    Me.DataObject = pipe
                Case "CsDrainagePipe"
                    Dim pipe As New CsDrainagePipe
                    pipe.Load(br, rev)
                    pipe.ParentEntity = Me
                    Me.DataObject = pipe
                Case "CsDripTubing"
                Case "CsWire"
                    Dim wire As New CsWire
                    wire.Load(br, rev)
                    wire.ParentEntity = Me
                    Me.DataObject = wire
            End Select
        End If
        If rev > 39 Then
            Me.overrideScale = br.ReadBoolean
            Me.overridedScale = br.ReadDouble
        End If
    End Sub
    ''' <summary>
    ''' Builds a copy under ParentContainer through the constructor, so it gets a new handle and
    ''' visual attachment and then receives this arc's style, type, points and fill.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim Arc As New CsArc(ParentContainer)
        Arc.SheetNumber = Me.SheetNumber
        Arc.Layer = Me.Layer
        Arc.Color = CType(Me.Color.Clone, CsColor)
        Arc.LineStyle = Me.LineStyle
        Arc.LineThickness = CType(Me.LineThickness.Clone, CsLineThickness)
        Arc.Type = Me.Type
        Arc.Point1 = Me.Point1
        Arc.Point2 = Me.Point2
        Arc.Point3 = Me.Point3
        Arc.Point1Set = True
        Arc.Point2Set = True
        Arc.Point3Set = True
        Arc.Fill = Me.Fill.Clone
        ' Only pipe and wire data objects are cloned and re-pointed at the copy; other data object
        ' types leave the copy without one.
        If Not Me.DataObject Is Nothing Then
            Select Case Me.DataObject.ObjectType
                Case CsDataObjectType.CsPipe
                    Dim pipeObject As CsPipe = CType(Me.DataObject, CsPipe)
                    Dim dataPipe As CsPipe = pipeObject.Clone
                    dataPipe.ParentEntity = Arc
                    Arc.DataObject = dataPipe
                Case CsDataObjectType.CsWire
                    Dim wireObject As CsWire = CType(Me.DataObject, CsWire)
                    Dim wire As CsWire = wireObject.Clone
                    wire.ParentEntity = Arc
                    Arc.DataObject = wire
            End Select
        End If
        Return Arc
    End Function

    ''' <summary>
    ''' Moves the stored points only; derived points and geometry change at the next Update.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As Point)
        Dim translate As New TranslateTransform(Delta.X, Delta.Y)
        Me.pPoint1 = translate.Transform(Me.pPoint1)
        Me.pPoint2 = translate.Transform(Me.pPoint2)
        Me.pPoint3 = translate.Transform(Me.pPoint3)
    End Sub
    Public Overrides Sub RotateEntity(ByVal BasePoint As Windows.Point, ByVal Angle As Double)
        ' WPF RotateTransform takes the angle in degrees about the given base point.
        Dim rotate As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        Me.pPoint1 = rotate.Transform(Me.pPoint1)
        Me.pPoint2 = rotate.Transform(Me.pPoint2)
        Me.pPoint3 = rotate.Transform(Me.pPoint3)
    End Sub
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Windows.Point, ByVal ScaleFactor As Double)
        Dim scale As New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        Me.pPoint1 = scale.Transform(Me.pPoint1)
        Me.pPoint2 = scale.Transform(Me.pPoint2)
        Me.pPoint3 = scale.Transform(Me.pPoint3)
        ' Inherited thickness is left alone, so only an explicit thickness scales with the
        ' geometry.
        If Not Me.LineThickness.Inherited Then
            Me.LineThickness.Thickness = Me.LineThickness.Thickness * ScaleFactor
        End If
    End Sub
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Windows.Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim scale As New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        Me.pPoint1 = scale.Transform(Me.pPoint1)
        ' This holds when exactly one factor is negative, which mirrors the arc and reverses its
        ' turning direction. Point2 and Point3 are swapped so the arc still covers the same span,
        ' while two negative factors amount to a rotation and keep the order.
        If (ScaleFactorX < 0 And Not (ScaleFactorY < 0)) Or (Not (ScaleFactorX < 0) And ScaleFactorY < 0) Then
            Dim sPoint As Point = scale.Transform(Me.pPoint2)
            Dim sPoint3 As Point = scale.Transform(Me.pPoint3)
            Me.pPoint2 = sPoint3
            Me.pPoint3 = sPoint
        Else
            Me.pPoint2 = scale.Transform(Me.pPoint2)
            Me.pPoint3 = scale.Transform(Me.pPoint3)
        End If
        If Not Me.LineThickness.Inherited Then
            ' The explicit thickness grows by the larger absolute factor, for example X 2 and Y −3
            ' multiply it by 3.
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                Me.LineThickness.Thickness = Me.LineThickness.Thickness * Math.Abs(ScaleFactorX)
            Else
                Me.LineThickness.Thickness = Me.LineThickness.Thickness * Math.Abs(ScaleFactorY)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns a mirrored copy and leaves this arc unchanged; the copy goes under newParent when
    ''' given, else under this arc's parent.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Windows.Point, ByVal MirrorPoint2 As Windows.Point, Optional ByVal newParent As Object = Nothing) As CsEntity
        Dim arc As CsArc
        If newParent Is Nothing Then
            arc = CType(Me.Clone(Me.Parent), CsArc)
        Else
            arc = CType(Me.Clone(newParent), CsArc)
        End If
        Dim sPoint1, sPoint2, sPoint3 As Point
        sPoint1 = mirrorPoint(Me.Point1, MirrorPoint1, MirrorPoint2)
        sPoint2 = mirrorPoint(Me.Point2, MirrorPoint1, MirrorPoint2)
        sPoint3 = mirrorPoint(Me.Point3, MirrorPoint1, MirrorPoint2)
        ' Mirroring reverses the sweep, so CenterPoint copies swap start and end. Through-point
        ' copies keep their order because Update picks the direction from the turn of the three
        ' points.
        If Me.Type = CsArcType.CenterPoint Then
            arc.Point1 = sPoint1
            arc.Point2 = sPoint3
            arc.Point3 = sPoint2
        Else
            arc.Point1 = sPoint1
            arc.Point2 = sPoint2
            arc.Point3 = sPoint3
        End If
        ' Only document-level copies enter the document's entity collection; symbol children stay
        ' with their new parent.
        If Me.ParentType = CsParentType.Document Then
            addEntityToEntitiesCollection(arc, Me.Document.Entities)
        End If
        arc.Update(CsUpdateType.Redraw)
        Return arc
    End Function

    ''' <summary>
    ''' Rebuilds the arc's derived points, path and visuals for its current state, drawing into the
    ''' selection visual when selected and into the main visual otherwise.
    ''' </summary>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        Dim mainContext As DrawingContext
        Dim selectionDrawingContext As DrawingContext
        Dim lineHitPointPen As Pen
        Dim fillBrush As Brush
        Dim pathFigure As New Media.PathFigure
        Dim paths As New Media.PathFigureCollection
        Dim plg As New Media.PolyLineSegment
        If Me.Selected = False Then
            Me.ClearSelectionVisual()
            mainContext = Me.MainVisual.RenderOpen
        Else
            Me.ClearDrawingVisual()
            mainContext = Me.SelectionVisual.RenderOpen
        End If

        If Me.ParentType = CsParentType.Document Then
            ' A document arc is hidden unless it sits on the active sheet, or on a master sheet
            ' that the active sheet shows, and its layer is visible. A hidden arc still lets its
            ' data object draw, empties its fill visual and returns before any geometry is built.
            If Not (Me.SheetNumber = Me.Document.ActiveSheetNumber Or (Me.Document.Sheets(Me.SheetNumber).IsMasterSheet And Me.Document.Sheets(Me.Document.ActiveSheetNumber).ShowMasterSheet)) Or Not Me.Document.Layers(Me.Layer).Visible Then
                If Not Me.DataObject Is Nothing Then
                    Me.DataObject.Update(mainContext, UpdateType)
                End If
                mainContext.Close()
                selectionDrawingContext = Me.FillVisual.RenderOpen
                selectionDrawingContext.Close()
                Exit Sub
            End If
        ElseIf Me.ParentType = CsParentType.IsNothing Then
            mainContext.Close()
            selectionDrawingContext = Me.FillVisual.RenderOpen
            selectionDrawingContext.Close()
            Exit Sub
        ElseIf Me.ParentType = CsParentType.Symbol Then

        Else
            ' Remaining parent types, the symbol references, apply the same sheet and layer test
            ' using the parent's sheet and layer.
            If Not (Me.Parent.SheetNumber = Me.Document.ActiveSheetNumber Or (Me.Document.Sheets(Me.Parent.SheetNumber).IsMasterSheet And Me.Document.Sheets(Me.Document.ActiveSheetNumber).ShowMasterSheet)) Or Not Me.Document.Layers(Me.Parent.Layer).Visible Then
                If Not Me.DataObject Is Nothing Then
                    Me.DataObject.Update(mainContext, UpdateType)
                End If
                mainContext.Close()
                selectionDrawingContext = Me.FillVisual.RenderOpen
                selectionDrawingContext.Close()
                Exit Sub
            End If
        End If
        If Me.Point1Set = True Then
            If Me.Point2Set = True Then
                Dim newPoint1, newPoint2 As Point
                Dim centerNotFound As Boolean
                Dim arcPath As ArcSegment
                Select Case Me.Type
                    Case CsArcType.CenterPoint
                        ' Point3 is moved onto the circle, keeping its direction from the center
                        ' at radius |Point1 Point2|. For example radius 10 and a Point3 3 units
                        ' away in some direction puts Point3 10 units out along that direction.
                        Me.centerPoint = Me.Point1
                        Me.startPoint = Me.Point2
                        Me.Point3 = getPointPolar(Me.Point1, getDistance(Me.Point1, Me.Point2), getAngle(Me.Point1, Me.Point3))
                        Me.endPoint = Me.Point3
                    Case CsArcType.ThroughPoint
                        If IsNearestPointOnSegment(Me.Point1, Me.Point2, Me.Point3) Then
                        ElseIf IsNearestPointOnSegment(Me.Point2, Me.Point1, Me.Point3) Then
                        ElseIf IsNearestPointOnSegment(Me.Point3, Me.Point1, Me.Point2) Then
                        End If
                        ' The sign of the turn from Point1→Point2 to Point2→Point3 fixes which
                        ' side the perpendicular bisectors are built toward and which end becomes
                        ' the start.
                        Dim angledifference As Double = getDeflectionAngle(getAngle(Me.Point1, Me.Point2), getAngle(Me.Point2, Me.Point3))
                        If angledifference >= 0 Then
                            angledifference = 90
                        Else
                            angledifference = -90
                        End If
                        ' Midpoint of the first chord, for example Point1 (0,0) and Point2 (4,2)
                        ' give (2,1). Each bisector is represented as a segment 999999 units long
                        ' from its chord's midpoint.
                        newPoint1.X = (Me.Point2.X - Me.Point1.X) / 2 + Me.Point1.X
                        newPoint1.Y = (Me.Point2.Y - Me.Point1.Y) / 2 + Me.Point1.Y
                        newPoint2 = getPointPolar(newPoint1, 999999, getAngle(Me.Point1, Me.Point2) + angledifference)
                        Dim newPoint3, newPoint4 As Point
                        newPoint3.X = (Me.Point3.X - Me.Point2.X) / 2 + Me.Point2.X
                        newPoint3.Y = (Me.Point3.Y - Me.Point2.Y) / 2 + Me.Point2.Y
                        newPoint4 = getPointPolar(newPoint3, 999999, getAngle(Me.Point2, Me.Point3) + angledifference)
                        ' The center is where the two perpendicular bisectors meet. When
                        ' lineIntersectionPointExt returns Nothing, the derived points keep their
                        ' previous values.
                        Dim centre As Object = lineIntersectionPointExt(newPoint1, newPoint2, newPoint3, newPoint4)
                        If Not centre Is Nothing Then
                            Me.centerPoint = CType(centre, Point)
                            ' startPoint and endPoint are assigned by turn direction, since the
                            ' segment below always sweeps clockwise from startPoint to endPoint.
                            If angledifference >= 0 Then
                                Me.startPoint = Me.Point1
                                Me.endPoint = Me.Point3
                            Else
                                Me.startPoint = Me.Point3
                                Me.endPoint = Me.Point1
                            End If
                        Else
                            centerNotFound = True
                        End If
                End Select
                ' Angle is below 360 unless start and end angles coincide. A filled arc becomes a
                ' pie slice: a line from the center to the start, the arc, and a line back to the
                ' center.
                If Me.Angle < 360 Then
                    arcPath = New ArcSegment
                    If Not Me.Fill.Type = CsFillType.None Then
                        pathFigure.StartPoint = Me.centerPoint
                        Dim line As New LineSegment
                        line.Point = Me.startPoint
                        pathFigure.Segments.Add(line)
                    Else
                        pathFigure.StartPoint = Me.startPoint
                    End If

                    arcPath.Point = Me.endPoint
                    arcPath.Size = New Size(Me.Radius, Me.Radius)
                    arcPath.SweepDirection = SweepDirection.Clockwise
                    ' IsLargeArc selects the longer of the two possible arcs between the end
                    ' points, for example a 270-degree sweep.
                    If Me.Angle > 180 Then
                        arcPath.IsLargeArc = True
                    Else
                        arcPath.IsLargeArc = False
                    End If
                    pathFigure.Segments.Add(arcPath)
                    If Not Me.Fill.Type = CsFillType.None Then
                        Dim line As New LineSegment
                        line.Point = Me.centerPoint
                        pathFigure.Segments.Add(line)
                    End If
                    paths.Add(pathFigure)
                    Me.Path.Figures = paths
                Else
                    Dim circle As New EllipseGeometry
                    ' The full circle replaces the path's contents with an ellipse, while the arc
                    ' branch replaces Figures instead.
                    Me.Path.Clear()
                    circle.Center = Me.centerPoint
                    circle.RadiusX = Me.Radius
                    circle.RadiusY = Me.Radius
                    Me.Path.AddGeometry(circle)
                End If
                setEntityBrushAndPen(Me, fillBrush, lineHitPointPen, UpdateType)
                ' With rendering shown, fill inherited by a symbol reference takes the reference's
                ' render brush as the opacity mask.
                If Me.Document.ShowRender = True Then
                    If Me.Fill.Type = CsFillType.Inherited And Me.ParentType = CsParentType.SymbolReference Then
                        Dim sref As CsSymbolReference = CType(Me.Parent, CsSymbolReference)
                        Me.FillVisual.OpacityMask = sref.Fill.RenderBrush
                    Else
                        Me.FillVisual.OpacityMask = Me.Fill.RenderBrush
                    End If
                Else
                    Me.FillVisual.OpacityMask = Nothing
                End If
                selectionDrawingContext = Me.FillVisual.RenderOpen
                ' Hatches first paint their background color and then the hatch brush over it in
                ' the fill visual. The outline goes to the main context unless HideEntityOutline
                ' is set.
                If Me.Fill.Type = CsFillType.Hatch Then
                    If Not fillBrush Is Nothing Then
                        Dim hatchBackgroundColor As New SolidColorBrush(Me.Fill.HatchBackgroundColor)
                        selectionDrawingContext.DrawGeometry(hatchBackgroundColor, Nothing, Me.Path)
                        If Me.Fill.HideEntityOutline = True Then
                            selectionDrawingContext.DrawGeometry(fillBrush, Nothing, Me.Path)
                        Else
                            selectionDrawingContext.DrawGeometry(fillBrush, Nothing, Me.Path)
                            mainContext.DrawGeometry(Nothing, lineHitPointPen, Me.Path)
                        End If
                    End If
                Else
                    If Not fillBrush Is Nothing Then
                        selectionDrawingContext.DrawGeometry(fillBrush, Nothing, Me.Path)
                    End If
                    If Not Me.Fill.HideEntityOutline Then
                        mainContext.DrawGeometry(Nothing, lineHitPointPen, Me.Path)
                    End If
                End If
                selectionDrawingContext.Close()
                ' The data object draws after the outline, so it appears on top of the arc.
                If Not Me.DataObject Is Nothing Then
                    Me.DataObject.Update(mainContext, UpdateType)
                End If
                ' The grip visual is always reopened, so an update that draws no grips also clears
                ' old ones.
                Dim gripDrawingContext As DrawingContext = Me.GripVisual.RenderOpen
                ' VB's And binds tighter than Or, so grips appear for a selected arc on Redraw or
                ' on any SelectionWithGrips update, and only for document-level arcs.
                If (UpdateType = CsUpdateType.Redraw And Me.Selected = True Or UpdateType = CsUpdateType.SelectionWithGrips) And Me.ParentType = CsParentType.Document Then
                    Dim gripRectangle As New Rect
                    ' Grip sizes are divided by Scale to stay constant on screen, for example
                    ' gripSize 4 at Scale 2 gives 2-unit half sizes and a 4×4 square.
                    Dim gripHalfSize As Double = gripSize / Me.Document.Scale
                    gripRectangle.Width = gripHalfSize * 2
                    gripRectangle.Height = gripHalfSize * 2
                    gripRectangle.X = Me.Point1.X - gripHalfSize
                    gripRectangle.Y = Me.Point1.Y - gripHalfSize
                    gripDrawingContext.DrawRectangle(selGripFillColor, New System.Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Me.Document.Scale), gripRectangle)
                    gripRectangle.X = Me.Point2.X - gripHalfSize
                    gripRectangle.Y = Me.Point2.Y - gripHalfSize
                    gripDrawingContext.DrawRectangle(selGripFillColor, New System.Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Me.Document.Scale), gripRectangle)
                    gripRectangle.X = Me.Point3.X - gripHalfSize
                    gripRectangle.Y = Me.Point3.Y - gripHalfSize
                    gripDrawingContext.DrawRectangle(selGripFillColor, New System.Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Me.Document.Scale), gripRectangle)
                End If
                gripDrawingContext.Close()
            Else
                ' With only Point1 set, a straight line from Point1 to Point2 is drawn and no
                ' derived points are computed.
                pathFigure.StartPoint = Me.Point1
                Dim line As New LineSegment
                line.Point = Me.Point2
                pathFigure.Segments.Add(line)
                paths.Add(pathFigure)
                Me.Path.Figures = paths
                setEntityBrushAndPen(Me, fillBrush, lineHitPointPen, UpdateType)
                mainContext.DrawGeometry(Nothing, lineHitPointPen, Me.Path)
            End If
        Else
            Me.Path.Clear()
        End If
        mainContext.Close()
    End Sub
    ''' <summary>
    ''' Prints the same shape through GDI+, using the derived points from the last Update and the
    ''' same sheet and layer visibility rules.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        Dim linehitpointpen As Media.Pen
        Dim fillBrush As Media.Brush
        Dim gdiPath As New System.Drawing.Drawing2D.GraphicsPath
        If Me.ParentType = CsParentType.Document Then
            If Not IsEntityVisible(Me.SheetNumber, Me.Layer, Me.Document) Then
                Exit Sub
            End If
        Else
            If Me.ParentType = CsParentType.IsNothing Then
                Exit Sub
            Else
                If Not IsEntityVisible(Me.Parent.SheetNumber, Me.Parent.Layer, Me.Document) Then
                    Exit Sub
                End If
            End If
        End If
        If Me.Angle < 360 Then
            If Not Me.Fill.Type = CsFillType.None Then
                gdiPath.AddLine(convPoint(Me.centerPoint), convPoint(Me.startPoint))
            End If
            Try
                ' GDI+ AddArc takes the circle's bounding square plus the start and sweep angles
                ' in degrees. A failing call leaves the path with only what was added before it.
                gdiPath.AddArc(New RectangleF(Me.centerPoint.X - Me.Radius, Me.centerPoint.Y - Me.Radius, Me.Radius * 2, Me.Radius * 2), StartAngle, Angle)
                If Not Me.Fill.Type = CsFillType.None Then
                    gdiPath.AddLine(convPoint(Me.endPoint), convPoint(Me.centerPoint))
                End If
            Catch ex As Exception

            End Try

        Else
            gdiPath.AddEllipse(New RectangleF(Me.centerPoint.X - Me.Radius, Me.centerPoint.Y - Me.Radius, Me.Radius * 2, Me.Radius * 2))
        End If
        setEntityBrushAndPen(Me, fillBrush, linehitpointpen, CsUpdateType.Redraw)

        Dim gdiFill As System.Drawing.Brush = convBrush(fillBrush, Me)
        Dim gdiPen As System.Drawing.Pen = convPen(linehitpointpen)
        ' Fills are dropped entirely when the document hides fills, so only the outline prints.
        If Me.Document.ShowFills = False Then gdiFill = Nothing
        If Not gdiFill Is Nothing Then
            ' Path gradient brushes go through FillPathWithPathGradient before the ordinary
            ' FillPath.
            If gdiFill.GetType.Name = "PathGradientBrush" Then FillPathWithPathGradient(gdiFill, gdiPath, g, Me)
            Try
                g.FillPath(gdiFill, gdiPath)
            Catch ex As Exception

            End Try
        End If
        If Not Me.Fill.HideEntityOutline Then g.DrawPath(gdiPen, gdiPath)
        If Not Me.DataObject Is Nothing Then
            Me.DataObject.PrintGDIPlus(g)
        End If
        gdiPath.Dispose()
        If Not gdiFill Is Nothing Then gdiFill.Dispose()
        If Not gdiPen Is Nothing Then gdiPen.Dispose()
    End Sub
#End Region


    ''' <summary>
    ''' Converts a DXF arc into a CenterPoint-style set of points, turning radian angles into polar
    ''' points around the center.
    ''' </summary>
    Public Sub Import(ByRef doc As CsDocument, ByVal acEnt As WW.Cad.Model.Entities.DxfEntity)
        Dim acArc As WW.Cad.Model.Entities.DxfArc = CType(acEnt, WW.Cad.Model.Entities.DxfArc)
        Me.Layer = acEnt.Layer.Name
        GetCsColorFromDxfEntity(Me, acEnt)
        Me.LineStyle = convDxfLineStyle(acEnt.LineType)
        Me.LineThickness = convDxfLineThickness(doc, acEnt.LineWeight)
        ' A Z axis of −1 views the arc from behind, which mirrors it across the Y axis.
        If Not acArc.ZAxis.Z = -1 Then
            Me.Point1 = convDxfPoint(acArc.Center)
            Me.Point2 = getPointPolar(Me.Point1, acArc.Radius, convRadianToDegree(acArc.StartAngle))
            Me.Point3 = getPointPolar(Me.Point1, acArc.Radius, convRadianToDegree(acArc.EndAngle))
        Else
            ' dxf arc rotates counterclockwise, so I need to do the same with the coordinates
            '1. do local points
            Me.pPoint1 = convDxfPoint(acArc.Center)
            ' Both points are computed around the center before its X is negated, and the X
            ' negation below applies to all three. For example center (5,0), radius 1 and start
            ' angle 0 give a start of (6,0), which ends up as Point3 at (−6,0) beside a center of
            ' (−5,0).
            Me.pPoint2 = getPointPolar(Me.Point1, acArc.Radius, convRadianToDegree(acArc.StartAngle))
            Me.pPoint3 = getPointPolar(Me.Point1, acArc.Radius, convRadianToDegree(acArc.EndAngle))
            ' 2. invert x factor (as we are working in a mirrored environment)
            Me.pPoint1.X = Me.pPoint1.X * -1
            ' Mirroring reverses the sweep, so the start and end points swap roles as well as
            ' flipping X.
            Dim iPoint As Point = Me.pPoint3
            Me.pPoint3 = Me.pPoint2
            Me.pPoint3.X = Me.pPoint3.X * -1
            Me.pPoint2 = iPoint
            Me.pPoint2.X = Me.pPoint2.X * -1
        End If
        Me.Point1Set = True
        Me.Point2Set = True
        Me.Point3Set = True
        Me.Update(CsUpdateType.Redraw)
    End Sub
    ''' <summary>
    ''' Builds a DXF arc from the derived center, radius and angles, so it needs a prior Update. The
    ''' layer and line type are looked up by name, with the symbol flag choosing the line style
    ''' name.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfEntity
        Dim acArc As New WW.Cad.Model.Entities.DxfArc
        acArc.Layer = mdl.Layers(Me.Layer)
        If Me.ParentType = CsParentType.Symbol Or Me.ParentType = CsParentType.SymbolReference Then
            acArc.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, True))
        Else
            acArc.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, False))
        End If
        acArc.LineWeight = -3
        ' Inherited color is exported as ByLayer, and anything else is exported as the arc's
        ' explicit RGB.
        If Me.Color.Inherited = True Then
            acArc.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
        Else
            acArc.Color = ConvDxfEntityColor(Me.Color.Color)
        End If
        acArc.Center = New WW.Math.Point3D(Me.centerPoint.X, Me.centerPoint.Y, 0)
        acArc.StartAngle = QuavaVio.convDegreeToRadian(Me.StartAngle)
        acArc.EndAngle = QuavaVio.convDegreeToRadian(Me.EndAngle)
        acArc.Radius = Me.Radius
        Return acArc
    End Function
    ''' <summary>
    ''' Exports the fill as a DXF hatch whose boundary is the pie slice: a line from the center to
    ''' the start, a counterclockwise arc edge, and a line from the end back to the center.
    ''' </summary>
    Public Function ExportHatch(ByRef mdl As WW.Cad.Model.DxfModel) As Object
        Dim acHatch As New WW.Cad.Model.Entities.DxfHatch
        Dim acBondaryPath As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath
        Dim acArc As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.ArcEdge
        acHatch.Layer = mdl.Layers(Me.Layer)
        If Me.ParentType = CsParentType.Symbol Or Me.ParentType = CsParentType.SymbolReference Then
            acHatch.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, True))
        Else
            acHatch.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, False))
        End If
        acHatch.LineWeight = -3
        ' Solid fills set only the color, and hatch fills also take a predefined pattern found by
        ' the matched name. Other fill types leave the hatch color at its default.
        Select Case Me.Fill.Type
            Case CsFillType.Solid
                acHatch.Color = ConvDxfEntityColor(Me.Fill.SolidColor)
            Case CsFillType.Hatch
                acHatch.Color = ConvDxfEntityColor(Me.Fill.HatchColor)
                acHatch.HatchPatternType = WW.Cad.Model.Entities.HatchPatternType.Predefined
                acHatch.Name = matchHatchName(Me.Fill.HatchName)
                acHatch.HatchPatternAngle = convDegreeToRadian(Me.Fill.HatchAngle)
                acHatch.Scale = Me.Fill.HatchScale
                acHatch.Pattern = WW.Cad.Model.Entities.DxfPatternStore.GetPatternWithName(acHatch.Name)
        End Select
        acBondaryPath.Type = WW.Cad.Model.Entities.BoundaryPathType.Outermost
        ' The boundary path is added to the hatch before its edges are filled in.
        acHatch.BoundaryPaths.Add(acBondaryPath)
        acBondaryPath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(Me.centerPoint.X, Me.centerPoint.Y), New WW.Math.Point2D(Me.startPoint.X, Me.startPoint.Y)))
        acArc.Center = New WW.Math.Point2D(Me.centerPoint.X, Me.centerPoint.Y)
        acArc.CounterClockWise = True
        acArc.StartAngle = convDegreeToRadian(Me.StartAngle)
        acArc.EndAngle = convDegreeToRadian(Me.EndAngle)
        acArc.Radius = Me.Radius
        acBondaryPath.Edges.Add(acArc)
        acBondaryPath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(Me.endPoint.X, Me.endPoint.Y), New WW.Math.Point2D(Me.centerPoint.X, Me.centerPoint.Y)))
        Return acHatch
    End Function
End Class
