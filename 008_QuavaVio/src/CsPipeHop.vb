' Lets a user break a pipe, drainage pipe or wire polyline around a semicircular hop.
' SetDataObjectAtPoint picks the polyline and keeps a clone of its data object, with ParentEntity
' pointing back to the picked entity. Calculate finds the segment nearest CenterPoint and derives
' the arc centre and its two ends from PipeHopRadius and from the side StartPoint lies on. Update
' draws that arc as a preview in a DrawingVisual on the document's utility visual. BuildPipeHop
' uses the same cached indexes and points to replace the polyline with two trimmed copies plus an
' arc in one undo step.
Imports System.Windows
Imports System.Windows.Media

Public Class CsPipeHop
    Public pDoc As CsDocument
    Private pDataObject As CsDataObject
    Private pCenterPoint As Point
    Private pStartPoint As Point
    Private pDataObjectSet As Boolean
    Private pCenterPointSet As Boolean
    Private pStartPointSet As Boolean
    ''' <summary>
    ''' Results of Calculate, read later by Update and BuildPipeHop: cPoint is the arc centre on the
    ''' chosen segment, and sPoint and ePoint are the arc ends one PipeHopRadius away from it along
    ''' the segment.
    ''' </summary>
    Private cPoint As Point
    Private sPoint As Point
    Private ePoint As Point
    ''' <summary>
    ''' Vertex indexes bounding the segment nearest CenterPoint, with ei one above si. If no segment
    ''' beats the starting distance in Calculate, they keep their previous values, which are 0 at
    ''' first.
    ''' </summary>
    Private si As Integer
    Private ei As Integer

    ''' <summary>
    ''' The constructor adds this visual to the document's UtilityVisual, so whatever Update draws
    ''' or Clear erases shows on screen.
    ''' </summary>
    Private dv As New DrawingVisual

    Sub New(ParentDocument As CsDocument)
        Document = ParentDocument
        Document.UtilityVisual.Children.Add(dv)
    End Sub

    Private Property Document As CsDocument
        Get
            Return pDoc
        End Get
        Set(value As CsDocument)
            pDoc = value
        End Set
    End Property

    Public ReadOnly Property Visual As DrawingVisual
        Get
            Return dv
        End Get
    End Property

    Public Property DataObject As CsDataObject
        Get
            Return pDataObject
        End Get
        Set(value As CsDataObject)
            pDataObject = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike StartPoint, setting this does not redraw; a new centre only takes effect when
    ''' Calculate runs.
    ''' </summary>
    Property CenterPoint As Point
        Get
            Return pCenterPoint
        End Get
        Set(value As Point)
            pCenterPoint = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a start point redraws at once. Update draws the sPoint and ePoint left by the last
    ''' Calculate, which itself reads StartPoint, so the preview matches the current points only
    ''' after Calculate has run with them.
    ''' </summary>
    Public Property StartPoint As Point
        Get
            Return pStartPoint
        End Get
        Set(value As Point)
            pStartPoint = value
            Update()
        End Set
    End Property

    Property DataObjectSet As Boolean
        Get
            Return pDataObjectSet
        End Get
        Set(value As Boolean)
            pDataObjectSet = value
        End Set
    End Property

    Property CenterPointSet As Boolean
        Get
            Return pCenterPointSet
        End Get
        Set(value As Boolean)
            pCenterPointSet = value
        End Set
    End Property

    Property StartPointSet As Boolean
        Get
            Return pStartPointSet
        End Get
        Set(value As Boolean)
            pStartPointSet = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts the entity under pipePoint only if it is a CsPolyline whose data object fits the
    ''' document's HopType: CsPipe or CsDrainagePipe for pipe hops, CsWire otherwise. On success it
    ''' stores a clone of that data object and returns True. Each rejection shows a message box and
    ''' returns False, leaving DataObject as it was.
    ''' </summary>
    Public Function SetDataObjectAtPoint(pipePoint As Point) As Boolean
        Dim mEntity As CsEntity

        mEntity = Document.Selection.GetEntityAtPoint(pipePoint, "")
        If mEntity IsNot Nothing Then
            If mEntity.EntityType = "CsPolyline" Then
                Dim mPolyline As CsPolyline

                mPolyline = mEntity
                If mEntity.DataObject IsNot Nothing Then
                    If Document.HopType = CsHopType.Pipe Then
                        If mEntity.DataObject.ObjectType = CsDataObjectType.CsPipe Then
                            Dim mPipe As CsPipe

                            mPipe = mEntity.DataObject
                            mPipe = mPipe.Clone
                            ' Calculate, Update and BuildPipeHop reach the source polyline only
                            ' through ParentEntity on this clone.
                            mPipe.ParentEntity = mEntity
                            DataObject = mPipe
                            DataObjectSet = True
                            Return True
                        ElseIf mEntity.DataObject.ObjectType = CsDataObjectType.CsDrainagePipe Then
                            Dim mPipe As CsDrainagePipe

                            mPipe = mEntity.DataObject
                            mPipe = mPipe.Clone
                            mPipe.ParentEntity = mEntity
                            DataObject = mPipe
                            DataObjectSet = True
                            Return True
                        Else
                            MsgBox("The entity at the specified point is not a pipe.")
                        End If
                    Else
                        If mEntity.DataObject.ObjectType = CsDataObjectType.CsWire Then
                            Dim mWire As CsWire

                            mWire = mEntity.DataObject
                            mWire = mWire.Clone
                            mWire.ParentEntity = mEntity
                            DataObject = mWire
                            DataObjectSet = True
                            Return True
                        Else
                            MsgBox("The entity at the specified point is not a wire.")
                        End If
                    End If
                Else
                    If Document.HopType = CsHopType.Pipe Then
                        MsgBox("The entity at the specified point is not a pipe.")
                    Else
                        MsgBox("The entity at the specified point is not a wire.")
                    End If
                End If
            Else
                If Document.HopType = CsHopType.Pipe Then
                    MsgBox("The entity at the specified point is not a pipe.")
                Else
                    MsgBox("The entity at the specified point is not a wire.")
                End If
            End If
        Else
            If Document.HopType = CsHopType.Pipe Then
                MsgBox("Pipe was not found at the specified point.")
            Else
                MsgBox("Wire was not found at the specified point.")
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opening and at once closing a render context replaces the visual's content with nothing. The
    ''' flags are reset, but DataObject and the computed points are kept.
    ''' </summary>
    Public Sub Clear()
        Dim dc As DrawingContext

        dc = dv.RenderOpen
        dc.Close()

        DataObjectSet = False
        CenterPointSet = False
        StartPointSet = False
    End Sub

    Friend Sub Calculate()
        Dim mPolyline As CsPolyline
        Dim mDistance As Double = 999999
        Dim mNewDistance As Double
        Dim i As Integer
        Dim mAngle As Double
        Dim mAngle2 As Double
        Dim mAngle3 As Double

        If Document.HopType = CsHopType.Pipe Then
            If DataObject.ObjectType = CsDataObjectType.CsPipe Then
                Dim mPipe As CsPipe

                mPipe = DataObject
                mPolyline = mPipe.ParentEntity
            Else
                Dim mPipe As CsDrainagePipe

                mPipe = DataObject
                mPolyline = mPipe.ParentEntity
            End If
        Else
            Dim mWire As CsWire

            mWire = DataObject
            mPolyline = mWire.ParentEntity
        End If

        For i = 0 To mPolyline.Points.Count - 2
            mNewDistance = modFormulas.nearestPointDistance(CenterPoint, mPolyline.Points(i), mPolyline.Points(i + 1))
            If mNewDistance < mDistance Then
                si = i
                ei = i + 1
                mDistance = mNewDistance
            End If
        Next

        ' cPoint starts as the foot of CenterPoint on the segment and is then pushed inward so a
        ' full radius fits before either vertex. With PipeHopRadius 2, a foot 1 from si moves to 2
        ' from si along the segment. On a segment shorter than twice the radius, the ei check runs
        ' last and wins: on a length of 3, cPoint ends 2 from ei and only 1 from si.
        cPoint = modFormulas.nearestPointToSegment(CenterPoint, mPolyline.Points(si), mPolyline.Points(ei))
        mNewDistance = modFormulas.getDistance(cPoint, mPolyline.Points(si))
        If mNewDistance < modMain.csApp.Settings.PipeHopRadius Then
            cPoint = modFormulas.getPointPolar(mPolyline.Points(si), modMain.csApp.Settings.PipeHopRadius, modFormulas.getAngle(mPolyline.Points(si), mPolyline.Points(ei)))
        End If
        mNewDistance = modFormulas.getDistance(cPoint, mPolyline.Points(ei))
        If mNewDistance < modMain.csApp.Settings.PipeHopRadius Then
            cPoint = modFormulas.getPointPolar(mPolyline.Points(ei), modMain.csApp.Settings.PipeHopRadius, modFormulas.getAngle(mPolyline.Points(ei), mPolyline.Points(si)))
        End If

        ' mAngle3 is the direction from si to StartPoint, measured relative to the segment
        ' direction and lifted once by 360 if negative. For example, a segment heading 30 with
        ' StartPoint seen at 120 gives 90, so sPoint lies a radius from cPoint toward ei and
        ' ePoint a radius back toward si.
        mAngle = modFormulas.getAngle(mPolyline.Points(si), mPolyline.Points(ei))
        mAngle2 = mAngle
        mAngle3 = modFormulas.getAngle(mPolyline.Points(si), StartPoint)
        mAngle3 = mAngle3 - mAngle2
        mAngle2 = 0

        If mAngle3 < 0 Then mAngle3 = mAngle3 + 360

        ' Swapping sPoint and ePoint flips which side Update's clockwise arc bulges to, so the hop
        ' follows the side StartPoint was picked on.
        If mAngle3 <= 180 Then
            sPoint = modFormulas.getPointPolar(cPoint, modMain.csApp.Settings.PipeHopRadius, mAngle)
            ePoint = modFormulas.getPointPolar(cPoint, modMain.csApp.Settings.PipeHopRadius, mAngle + 180)
        Else
            sPoint = modFormulas.getPointPolar(cPoint, modMain.csApp.Settings.PipeHopRadius, mAngle + 180)
            ePoint = modFormulas.getPointPolar(cPoint, modMain.csApp.Settings.PipeHopRadius, mAngle)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the source polyline with three entities: a copy with vertices 0..si plus the arc
    ''' end nearer vertex si, a copy with the arc end nearer vertex ei plus vertices ei..end, and a
    ''' centre-point arc carrying its own clone of the data object. The original and all three new
    ''' entities are recorded in one CsUndoPipeHop, and EndUndo runs only after the original is
    ''' deleted.
    ''' </summary>
    Friend Sub BuildPipeHop()
        Dim mPolyline As CsPolyline
        Dim mUndo As CsUndoPipeHop
        Dim mPolyline1 As CsPolyline
        Dim mPolyline2 As CsPolyline
        Dim mNewPoints As PointCollection
        Dim mArc As New CsArc(Document)
        Dim mPipe As CsPipe
        Dim mDrainagePipe As CsDrainagePipe
        Dim mWire As CsWire
        Dim i As Integer

        If Document.HopType = CsHopType.Pipe Then
            If DataObject.ObjectType = CsDataObjectType.CsPipe Then
                mPipe = DataObject
                mPolyline = mPipe.ParentEntity
            Else
                mDrainagePipe = DataObject
                mPolyline = mDrainagePipe.ParentEntity
            End If
        Else
            mWire = DataObject
            mPolyline = mWire.ParentEntity
        End If

        mUndo = New CsUndoPipeHop(Document)

        mUndo.OldPolyline = mPolyline

        mPolyline1 = mPolyline.Clone(Document)
        mNewPoints = New PointCollection

        For i = 0 To si
            mNewPoints.Add(mPolyline.Points(i))
        Next
        ' If either arc end lies within 0.01 of vertex si, the hop already touches that vertex
        ' (cPoint sat exactly one radius from it), so nothing is appended and the vertex is not
        ' doubled. Otherwise the nearer end closes the first piece.
        If getDistance(sPoint, mPolyline.Points(si)) > 0.01 And getDistance(ePoint, mPolyline.Points(si)) > 0.01 Then
            If getDistance(mPolyline.Points(si), sPoint) < getDistance(mPolyline.Points(si), ePoint) Then
                mNewPoints.Add(sPoint)
            Else
                mNewPoints.Add(ePoint)
            End If
        End If
        mPolyline1.Points = mNewPoints
        mPolyline1.Update(CsUpdateType.Redraw)
        modMain.addEntityToEntitiesCollection(mPolyline1, Document.Entities)

        mUndo.NewPolyline1 = mPolyline1

        mPolyline2 = mPolyline.Clone(Document)
        mNewPoints = New PointCollection
        ' The same rule mirrored for the second piece: the arc end nearer vertex ei becomes its
        ' first point, unless either end lies on that vertex.
        If getDistance(sPoint, mPolyline.Points(ei)) > 0.01 And getDistance(ePoint, mPolyline.Points(ei)) > 0.01 Then
            If getDistance(mPolyline.Points(ei), sPoint) < getDistance(mPolyline.Points(ei), ePoint) Then
                mNewPoints.Add(sPoint)
            Else
                mNewPoints.Add(ePoint)
            End If
        End If
        For i = ei To mPolyline.Points.Count - 1
            mNewPoints.Add(mPolyline.Points(i))
        Next
        mPolyline2.Points = mNewPoints
        mPolyline2.Update(CsUpdateType.Redraw)
        modMain.addEntityToEntitiesCollection(mPolyline2, Document.Entities)

        mUndo.NewPolyline2 = mPolyline2

        If Document.HopType = CsHopType.Pipe Then
            If DataObject.ObjectType = CsDataObjectType.CsPipe Then
                Dim mNewPipe As CsPipe

                ' Pipe and wire copies on the arc have their labels hidden; the drainage pipe copy
                ' keeps its label setting as cloned.
                mNewPipe = mPipe.Clone
                mNewPipe.ParentEntity = mArc
                mNewPipe.ShowLabel = False
                mArc.DataObject = mNewPipe
            Else
                Dim mNewPipe As CsDrainagePipe

                mNewPipe = mDrainagePipe.Clone
                mNewPipe.ParentEntity = mArc
                mArc.DataObject = mNewPipe
            End If
        Else
            Dim mNewWire As CsWire

            mNewWire = mWire.Clone
            mNewWire.ParentEntity = mArc
            mNewWire.LabelVisible = False
            mArc.DataObject = mNewWire
        End If
        ' Point1 is the centre, and Point2 and Point3 are the ends, as the CenterPoint arc type
        ' reads them; the colour is cloned from the original polyline, as the two pieces are.
        mArc.Type = CsArcType.CenterPoint
        mArc.Point1 = cPoint
        mArc.Point2 = sPoint
        mArc.Point3 = ePoint
        mArc.Point1Set = True
        mArc.Point2Set = True
        mArc.Point3Set = True
        mArc.Color = mPolyline.Color.Clone
        mArc.Update(CsUpdateType.Redraw)
        modMain.addEntityToEntitiesCollection(mArc, Document.Entities)

        mUndo.NewArc = mArc

        mPolyline.Delete(False)

        mUndo.EndUndo()
    End Sub

    ''' <summary>
    ''' When no data object is set, the context is opened and closed empty, which clears the
    ''' preview. The pen comes from the polyline's layer when its colour is inherited, otherwise
    ''' from its own colour.
    ''' </summary>
    Public Sub Update()
        Dim dc As DrawingContext
        Dim mPen As New Pen

        dc = dv.RenderOpen
        If DataObjectSet Then
            Dim mPolyline As CsPolyline
            Dim mGeometry As New PathGeometry
            Dim mFigure As New PathFigure
            Dim mSegments As New PathFigureCollection
            Dim mLineSegment As New ArcSegment

            If Document.HopType = CsHopType.Pipe Then
                If DataObject.ObjectType = CsDataObjectType.CsPipe Then
                    Dim mPipe As CsPipe

                    mPipe = DataObject
                    mPolyline = mPipe.ParentEntity
                Else
                    Dim mPipe As CsDrainagePipe

                    mPipe = DataObject
                    mPolyline = mPipe.ParentEntity
                End If
            Else
                Dim mWire As CsWire

                mWire = DataObject
                mPolyline = mWire.ParentEntity
            End If

            If mPolyline.Color.Inherited Then
                mPen = modCAD.getPenFromLayer(Document, mPolyline.Layer, False)
                mPen.Brush = New SolidColorBrush(Document.Layers(mPolyline.Layer).Color)
            Else
                mPen = modCAD.getPenFromLayer(Document, mPolyline.Color.Color, mPolyline.Layer, False)
                mPen.Brush = New SolidColorBrush(mPolyline.Color.Color)
            End If

            ' sPoint and ePoint are twice PipeHopRadius apart and the arc size equals that radius,
            ' so the small arc is a semicircle centred on cPoint.
            mFigure.StartPoint = sPoint
            mLineSegment.Point = ePoint
            mLineSegment.Size = New Size(modMain.csApp.Settings.PipeHopRadius, modMain.csApp.Settings.PipeHopRadius)
            mLineSegment.SweepDirection = SweepDirection.Clockwise
            mLineSegment.IsLargeArc = False
            mFigure.Segments.Add(mLineSegment)
            mSegments.Add(mFigure)
            mGeometry.Figures = mSegments
            dc.DrawGeometry(Nothing, mPen, mGeometry)
        End If
        dc.Close()

    End Sub
End Class
