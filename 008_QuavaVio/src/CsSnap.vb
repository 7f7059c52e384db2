' Finds the drawing entity nearest the cursor and derives snap positions from it: vertices, edge
' midpoints, perpendicular feet, crossings with the polar guide, ellipse quadrants, or the nearest
' point on an outline. A marker for the chosen kind is drawn into a DrawingVisual that sits in the
' document's utility layer. SetNearestEntity fills the private snapEntity field, and for curves,
' arcs and ellipses also their flattenedPath; CalculateEntitySnapPoint reads both without
' searching, so that call must come first. AddPoint and DeletePoint run the same search limited to
' the selection and then insert or remove a vertex on the entity found. GetPolarOrGridSnapPoint,
' GetPolarIntersectionPoint and SnapDistance ignore snapEntity and round angles to the polar
' increment and lengths to the grid unit, while GravitySnapPoint scans every visible entity for
' its nearest characteristic point.
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' The class keeps two pieces of state between calls: the marker visual, which lives as long as the
''' instance, and snapEntity, which each search replaces. All tolerances and marker sizes are
''' divided by Document.Scale, so in drawing units they shrink as the scale grows.
''' </summary>
Class CsSnap
    ''' <summary>
    ''' The owning document. It supplies the scale, the selection and grip, the entity list, the
    ''' sheets, the anchor and the polar guide used throughout.
    ''' </summary>
    Private Document As CsDocument

    ''' <summary>
    ''' The marker visual is attached to the document's utility layer only here. Later calls just
    ''' re-render its content with RenderOpen, so no marker can appear until a CsSnap has been
    ''' constructed. ByRef would let the constructor replace the caller's variable, but it only
    ''' reads it.
    ''' </summary>
    Sub New(ByRef ParentDocument As CsDocument)
        Document = ParentDocument
        Document.UtilityVisual.Children.Add(dv)
    End Sub


    ''' <summary>
    ''' Canvas for the snap marker. Each RenderOpen call replaces the whole drawing, so at most one
    ''' marker is visible at a time, and opening then closing it with nothing drawn erases the
    ''' marker.
    ''' </summary>
    Dim dv As New DrawingVisual

    ''' <summary>
    ''' True from a successful SetNearestEntity until Clear or the next search that finds nothing.
    ''' Callers can test it first, because without an entity CalculateEntitySnapPoint just hands
    ''' back the cursor point with type None.
    ''' </summary>
    Public ReadOnly Property IsEntitySet As Boolean
        Get
            If (Not snapEntity Is Nothing) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Forgets the snap entity and erases the marker. Without this, a later
    ''' CalculateEntitySnapPoint would keep snapping to the entity from the previous search.
    ''' </summary>
    Public Sub Clear()
        snapEntity = Nothing
        ' The empty RenderOpen and Close pair replaces the visual's previous drawing with nothing,
        ' which removes the marker from the screen.
        Dim dc As DrawingContext = dv.RenderOpen
        dc.Close()
    End Sub

    ''' <summary>
    ''' Inserts a vertex on a selected polyline, leader, revision cloud or curve, at the point of
    ''' its outline nearest wPoint, provided that outline passes within the tolerance. Other entity
    ''' types, and clicks outside the tolerance, leave the drawing unchanged.
    ''' </summary>
    Public Sub AddPoint(ByVal wPoint As System.Windows.Point)
        Dim newPoint As New Point ' Snap Result Point
        Dim nearestPointIndex As Integer = -1 ' Index of the Point nearest to wPoint
        Dim i As Integer ' Holds the Index of the Point that are being processed
        Dim currentD As Double ' Holds the distance of the Point that are being processed
        Dim nearestD As Double = 99999999999 ' Holds the distance of the Point nearest to wPoint
        ' The tolerance is fixed at 15 screen-sized units converted to drawing units: at scale 1 a
        ' segment must be within 15 units, at scale 3 within 5. A Scale of zero would make it
        ' infinite, so every segment would qualify.
        Dim tolerance As Double = 15 / Document.Scale ' Holds the Tolerance

        ' With useSelection True only selected entities are searched, so vertices can be added
        ' only to something already selected. When SetNearestEntity returns early, snapEntity
        ' is cleared and nothing is changed.
        SetNearestEntity(wPoint, True)


        'Set Current EntityType
        If Not snapEntity Is Nothing Then

            ' Dispatch is on the EntityType string, so every supported type needs its own branch
            ' here; any other type gets no vertex.
            Select Case snapEntity.EntityType
                Case "CsPolyline"
                    Dim currentPolyline As CsPolyline = snapEntity

                    ' Walks each open segment from vertex i to vertex i+1. The last vertex starts
                    ' no segment, so a list with fewer than two points yields no segment and
                    ' nothing is inserted.
                    For i = 0 To currentPolyline.Points.Count - 2
                        currentD = nearestPointDistance(wPoint, currentPolyline.Points.Item(i), currentPolyline.Points.Item(i + 1))
                        ' A segment wins only when it is strictly nearer than the best so far and
                        ' within tolerance. On a tie the earlier segment is kept.
                        If currentD < nearestD And currentD <= tolerance Then
                            nearestPointIndex = i
                            ' The projected foot on the segment is kept along with the index, so
                            ' the new vertex lands on the outline rather than at the cursor.
                            newPoint = nearestPointToSegment(wPoint, currentPolyline.Points.Item(i), currentPolyline.Points.Item(i + 1))
                            nearestD = currentD
                        End If
                    Next
                    ' An index still at −1 means no segment passed within tolerance, and the
                    ' entity is left untouched.
                    If nearestPointIndex >= 0 Then
                        ' Inserting at i+1 places the new vertex between the two ends of the
                        ' winning segment. Example: points A, B, C with the click nearest segment
                        ' 1 (B to C) give A, B, new, C.
                        currentPolyline.Points.Insert(nearestPointIndex + 1, newPoint)
                        ' Update is called only when a vertex was actually inserted, so a miss
                        ' costs no update.
                        currentPolyline.Update(CsUpdateType.Redraw)
                    End If
                ' Same search as the polyline branch. A leader is treated as an open chain, with
                ' no segment from its last point back to its first.
                Case "CsLeader"
                    Dim currentLeader As CsLeader = snapEntity

                    For i = 0 To currentLeader.Points.Count - 2
                        currentD = nearestPointDistance(wPoint, currentLeader.Points.Item(i), currentLeader.Points.Item(i + 1))
                        If currentD < nearestD And currentD <= tolerance Then
                            nearestPointIndex = i
                            newPoint = nearestPointToSegment(wPoint, currentLeader.Points.Item(i), currentLeader.Points.Item(i + 1))
                            nearestD = currentD
                        End If
                    Next
                    If nearestPointIndex >= 0 Then
                        currentLeader.Points.Insert(nearestPointIndex + 1, newPoint)
                        currentLeader.Update(CsUpdateType.Redraw)
                    End If
                ' Revision clouds are treated as closed. This loop runs one step further than the
                ' polyline loop, and its last index pairs the final vertex with vertex 0.
                Case "CsRevisionCloud"
                    Dim currentRevisionCloud As CsRevisionCloud = snapEntity

                    For i = 0 To currentRevisionCloud.Points.Count - 1
                        ' Index i below Count−1 pairs vertex i with i+1; the final index measures
                        ' the closing segment back to vertex 0.
                        If i < currentRevisionCloud.Points.Count - 1 Then
                            currentD = nearestPointDistance(wPoint, currentRevisionCloud.Points.Item(i), currentRevisionCloud.Points.Item(i + 1))
                        Else
                            currentD = nearestPointDistance(wPoint, currentRevisionCloud.Points.Item(i), currentRevisionCloud.Points.Item(0))
                        End If
                        If currentD < nearestD And currentD <= tolerance Then
                            nearestPointIndex = i
                            ' The foot is taken from the same segment the distance came from,
                            ' closing segment included, so the two always refer to one segment.
                            If nearestPointIndex < currentRevisionCloud.Points.Count - 1 Then
                                newPoint = nearestPointToSegment(wPoint, currentRevisionCloud.Points.Item(nearestPointIndex), currentRevisionCloud.Points.Item(nearestPointIndex + 1))
                            Else
                                newPoint = nearestPointToSegment(wPoint, currentRevisionCloud.Points.Item(nearestPointIndex), currentRevisionCloud.Points.Item(0))
                            End If

                            nearestD = currentD
                        End If
                    Next
                    ' As in the other branches, −1 means nothing within tolerance and nothing
                    ' changes.
                    If nearestPointIndex >= 0 Then
                        If nearestPointIndex < currentRevisionCloud.Points.Count - 1 Then
                            currentRevisionCloud.Points.Insert(nearestPointIndex + 1, newPoint)
                        Else
                            ' When the closing segment wins, appending at the end is the same as
                            ' inserting between the last and first vertices. Example: with four
                            ' points, a hit on index 3 (from 3 back to 0) adds the new vertex as
                            ' index 4.
                            currentRevisionCloud.Points.Add(newPoint)

                        End If
                        currentRevisionCloud.Update(CsUpdateType.Redraw)
                    End If

                ' Curves are searched on their flattened outline. The hit is then translated into
                ' a position in Points before inserting, because the segment is found in the
                ' flattened list, not in the control points.
                Case "CsCurve"
                    Dim currentCurve As CsCurve = snapEntity

                    Dim flattenList As New PointCollection
                    Dim nearestFlattenPointIndex As Integer = -1

                    ' The stored flattened points are reset before being read back, so the search
                    ' uses what the property yields after the reset rather than a list left from
                    ' an earlier call.
                    currentCurve.FlattenedPathPoints = Nothing

                    flattenList = currentCurve.FlattenedPathPoints
                    ' Same nearest-segment search as for polylines, but over the flattened points.
                    ' nearestFlattenPointIndex records which flattened segment holds the new
                    ' point.
                    For i = 0 To flattenList.Count - 2
                        currentD = nearestPointDistance(wPoint, flattenList.Item(i), flattenList.Item(i + 1))
                        If currentD < nearestD And currentD <= tolerance Then
                            nearestFlattenPointIndex = i
                            newPoint = nearestPointToSegment(wPoint, flattenList.Item(i), flattenList.Item(i + 1))
                            nearestD = currentD
                        End If
                    Next
                    ' Only a flattened segment within tolerance leads to an insertion. The
                    ' control-point index then starts at 0, so if no control point is matched
                    ' below, the new point goes in after the first control point.
                    If nearestFlattenPointIndex >= 0 Then
                        nearestPointIndex = 0
                        ' For each flattened segment up to the hit, control points lying on it are
                        ' looked for. The inner loop starts from the current index, so the chosen
                        ' control point never moves backwards, and it stops at Count−2, so the
                        ' last control point is never chosen.
                        For q = 0 To nearestFlattenPointIndex
                            For j = nearestPointIndex To currentCurve.Points.Count - 2
                                ' A control point counts as lying on flattened segment q when its
                                ' distance to that segment is below 0.01 drawing units.
                                If nearestPointDistance(currentCurve.Points.Item(j), flattenList.Item(q), flattenList.Item(q + 1)) < 0.01 Then
                                    ' It is accepted only when it is closer to the start of
                                    ' segment q than the new point is. On the hit segment this
                                    ' keeps control points that come before the new point.
                                    ' Example: control points P0 to P3 with the new point between
                                    ' P1 and P2 on the flattened line accept P1 last, so the
                                    ' insert goes at index 2.
                                    If getDistance(flattenList.Item(q), currentCurve.Points.Item(j)) < getDistance(flattenList.Item(q), newPoint) Then
                                        nearestPointIndex = j
                                    End If
                                End If
                            Next
                        Next
                        If nearestPointIndex >= 0 Then
                            ' The new control point goes right after the last accepted one, and
                            ' Update follows the change.
                            currentCurve.Points.Insert(nearestPointIndex + 1, newPoint)
                            currentCurve.Update(CsUpdateType.Redraw)
                        End If
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Removes the vertex of a selected polyline, leader, revision cloud or curve that lies nearest
    ''' wPoint within the tolerance. Polylines, leaders and revision clouds keep at least two points
    ''' and curves at least three; at or below those counts the click is ignored.
    ''' </summary>
    Public Sub DeletePoint(ByVal wPoint As System.Windows.Point)
        Dim nearestPointIndex As Integer = -1 'Index of the Point nearest to wPoint
        Dim i As Integer 'Holds the Index of the Point that are Processed
        Dim currentD As Double 'Holds the Distance of the Point that are Processed
        Dim nearestD As Double = 99999999999 'Holds the Distance of the Point nearest to wPoint
        ' Same 15 / Scale tolerance as AddPoint, but it is measured to vertices here, not to
        ' segments.
        Dim tolerance As Double = 15 / Document.Scale ' Holds the Tolerance

        ' The search is limited to the selection, so only an already selected entity can lose a
        ' vertex.
        SetNearestEntity(wPoint, True)

        If Not snapEntity Is Nothing Then
            Select Case snapEntity.EntityType
                Case "CsPolyline"
                    Dim currentPolyline As CsPolyline = snapEntity

                    ' Deletion is allowed only above two points. A polyline with two points keeps
                    ' both, so it never drops below a single segment.
                    If currentPolyline.Points.Count > 2 Then
                        ' Each vertex is measured directly, so clicking the middle of a long
                        ' segment removes nothing unless a vertex lies within tolerance.
                        For i = 0 To currentPolyline.Points.Count - 1
                            currentD = getDistance(wPoint, currentPolyline.Points.Item(i))
                            ' The strict less-than keeps the first of two equally near vertices,
                            ' so the lower index is removed on a tie.
                            If currentD < nearestD And currentD <= tolerance Then
                                nearestPointIndex = i
                                nearestD = currentD
                            End If
                        Next
                        If nearestPointIndex >= 0 Then
                            ' RemoveAt shifts every later vertex down by one, and Update follows
                            ' only when something was removed.
                            currentPolyline.Points.RemoveAt(nearestPointIndex)
                            currentPolyline.Update(CsUpdateType.Redraw)
                        End If
                    End If
                Case "CsLeader"
                    Dim currentLeader As CsLeader = snapEntity

                    ' Leaders use the same two-point minimum and vertex search as polylines.
                    If currentLeader.Points.Count > 2 Then
                        For i = 0 To currentLeader.Points.Count - 1
                            currentD = getDistance(wPoint, currentLeader.Points.Item(i))
                            If currentD < nearestD And currentD <= tolerance Then
                                nearestPointIndex = i
                                nearestD = currentD
                            End If
                        Next
                        If nearestPointIndex >= 0 Then
                            currentLeader.Points.RemoveAt(nearestPointIndex)
                            currentLeader.Update(CsUpdateType.Redraw)
                        End If
                    End If
                Case "CsRevisionCloud"
                    Dim currentRevisionCloud As CsRevisionCloud = snapEntity

                    ' A revision cloud also keeps at least two vertices. Any index can be removed
                    ' without a special case, because in this file the closing segment is derived
                    ' from the order of the points.
                    If currentRevisionCloud.Points.Count > 2 Then
                        For i = 0 To currentRevisionCloud.Points.Count - 1
                            currentD = getDistance(wPoint, currentRevisionCloud.Points.Item(i))
                            If currentD < nearestD And currentD <= tolerance Then
                                nearestPointIndex = i
                                nearestD = currentD
                            End If
                        Next
                        If nearestPointIndex >= 0 Then
                            currentRevisionCloud.Points.RemoveAt(nearestPointIndex)
                            currentRevisionCloud.Update(CsUpdateType.Redraw)
                        End If
                    End If
                Case "CsCurve"
                    Dim currentCurve As CsCurve = snapEntity

                    ' Curves need more than three control points to lose one, so at least three
                    ' always remain.
                    If currentCurve.Points.Count > 3 Then
                        For i = 0 To currentCurve.Points.Count - 1
                            currentD = getDistance(wPoint, currentCurve.Points.Item(i))
                            If currentD < nearestD And currentD <= tolerance Then
                                nearestPointIndex = i
                                nearestD = currentD
                            End If
                        Next
                        If nearestPointIndex >= 0 Then
                            currentCurve.Points.RemoveAt(nearestPointIndex)
                            currentCurve.Update(CsUpdateType.Redraw)
                        End If
                    End If
                ' Other entity types have no removable vertices here and are ignored.
                Case Else
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Computes the snap point on the entity stored by SetNearestEntity. Per kind, it keeps the
    ''' closest vertex, edge midpoint, perpendicular foot, polar crossing and ellipse quadrant
    ''' within 20 / Scale of wPoint, then chooses among them, falling back to the nearest point on
    ''' the outline. The visual is reopened either way, so showMarker True draws the matching symbol
    ''' and False erases the old one.
    ''' </summary>
    Public Function CalculateEntitySnapPoint(ByVal wPoint As System.Windows.Point, ByVal showMarker As Boolean) As CsEntitySnapResult
        Dim result As New CsEntitySnapResult
        ' Wider than the 15 / Scale used for vertex editing, so snapping reaches a little further.
        ' At scale 2 the radius is 10 drawing units.
        Dim tolerance As Double = 20 / Document.Scale
        Dim currentPoint As Point
        Dim currentTangent As Point
        Dim currentD As Double

        ' Without an earlier successful SetNearestEntity the cursor point is returned as is. This
        ' return comes before the visual is reopened, so any marker already on screen stays.
        If snapEntity Is Nothing Then
            result.Point = wPoint
            result.SnapType = CsEntitySnapType.None
            Return result
        End If


        ' The polar guide runs from the anchor to its end point, and doubling that vector gives a
        ' far end. Example: anchor (0,0) and end (10,5) give (20,10), so the line tested below is
        ' twice the length of the visible guide.
        Dim polarLineEnd As Point = Document.polarLine.EndPoint
        polarLineEnd.X = polarLineEnd.X + (polarLineEnd.X - Document.Anchor.Point.X)
        polarLineEnd.Y = polarLineEnd.Y + (polarLineEnd.Y - Document.Anchor.Point.Y)

        ' Each snap kind keeps its own best distance, point and found flag. The distances start at
        ' zero, so the flags, not the distances, decide whether a first candidate is taken.
        Dim nearestD As Double
        Dim nearestEndD As Double
        Dim nearestMidD As Double
        Dim nearestPolarD As Double
        Dim nearestPerpendicularD As Double
        Dim nearestQuadrantD As Double
        Dim nearestP As New Point
        Dim nearestPoint As New Point
        Dim nearestMidPoint As New Point
        Dim nearestPointFound As Boolean = False
        Dim nearestEndPointFound As Boolean = False
        Dim nearestMidPointFound As Boolean = False
        Dim nearestPerpendicularPointFound As Boolean = False
        Dim nearestPolarPointFound As Boolean = False
        Dim nearestPerpendicularPoint As New Point
        Dim nearestPolarPoint As New Point
        Dim nearestQuadrantPoint As New Point
        Dim nearestQuadrantPointFound As Boolean = False
        ' A second point along the edge of the winning perpendicular foot. It is used only to
        ' orient the right-angle marker drawn at the end.
        Dim nearestPerpendicularPointCounterPoint As New Point
        Dim prevPoint As New Point
        Dim currentPath As PathFigure
        Dim currentSegment As LineSegment
        Dim currentPolySegment As PolyLineSegment

        ' The polyline currently being drawn, when there is one. Its second-to-last vertex is the
        ' point that perpendiculars are dropped from. It comes from csApp.ActiveDocument, not from
        ' Document.
        Dim currentPolyline As CsPolyline
        ' Only in polyline mode with a CsPolyline under construction does currentPolyline get set.
        ' In any other state it stays Nothing and no perpendicular candidate can arise.
        If csApp.ActiveDocument.Mode = CsMode.Polyline And Not csApp.ActiveDocument.CurrEntity Is Nothing Then
            If csApp.ActiveDocument.CurrEntity.EntityType = "CsPolyline" Then
                currentPolyline = csApp.ActiveDocument.CurrEntity
            End If
        End If


        ' Each branch fills the candidate variables for one entity type; the choice among them is
        ' made once, after the Select.
        Select Case snapEntity.EntityType
            Case "CsPolyline"
                Dim Polyline As CsPolyline = snapEntity

                ' Visits every segment i to i+1. Vertex i is tested at the top and the final
                ' vertex once, on the last pass, so each vertex is tested exactly once. A polyline
                ' with fewer than two points skips the loop.
                For i As Integer = 0 To Polyline.Points.Count - 2
                    currentD = getDistance(wPoint, Polyline.Points(i))
                    If currentD <= tolerance Then
                        ' A vertex is taken outright only while no end, mid, polar or quadrant
                        ' candidate exists yet; after that it must beat nearestEndD. Every
                        ' end-point candidate in this method uses this same guard.
                        If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                            nearestP = Polyline.Points(i)
                            nearestEndD = currentD
                            nearestEndPointFound = True
                        Else
                            If currentD < nearestEndD Then
                                nearestP = Polyline.Points(i)
                                nearestEndD = currentD
                            End If
                        End If
                    End If
                    ' On the last segment the final vertex is tested too, since it never appears
                    ' as index i.
                    If i = Polyline.Points.Count - 2 Then
                        currentD = getDistance(wPoint, Polyline.Points(i + 1))
                        If currentD <= tolerance Then
                            If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                nearestP = Polyline.Points(i + 1)
                                nearestEndD = currentD
                                nearestEndPointFound = True
                            Else
                                If currentD < nearestEndD Then
                                    nearestP = Polyline.Points(i + 1)
                                    nearestEndD = currentD
                                End If
                            End If
                        End If

                    End If

                    ' Midpoint of segment i, computed as the start plus half the difference.
                    ' Example: (2,4) and (6,0) give (4,2).
                    currentPoint.X = ((Polyline.Points(i + 1).X - Polyline.Points(i).X) / 2) + Polyline.Points(i).X
                    currentPoint.Y = ((Polyline.Points(i + 1).Y - Polyline.Points(i).Y) / 2) + Polyline.Points(i).Y
                    currentD = getDistance(wPoint, currentPoint)
                    If currentD <= tolerance Then
                        ' The first midpoint within tolerance is taken on the midpoint flag alone;
                        ' later ones must be strictly nearer.
                        If Not nearestMidPointFound Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                            nearestMidPointFound = True
                        Else
                            If currentD < nearestMidD Then
                                nearestMidPoint = currentPoint
                                nearestMidD = currentD
                            End If
                        End If
                    End If

                    If Not currentPolyline Is Nothing Then
                        If currentPolyline.Points.Count > 0 Then
                            ' The reference vertex is projected onto segment i. A non-Nothing foot
                            ' becomes a candidate when it lies within tolerance of the cursor.
                            Dim nearestPerpendicularPointCounter As Object = nearestPointToSegment(currentPolyline.Points(currentPolyline.Points.Count - 2), Polyline.Points(i), Polyline.Points(i + 1))

                            If nearestPerpendicularPointCounter IsNot Nothing Then
                                currentD = getDistance(wPoint, nearestPerpendicularPointCounter)
                                If currentD <= tolerance Then
                                    If Not nearestPerpendicularPointFound Then
                                        nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                        nearestPerpendicularD = currentD
                                        nearestPerpendicularPointFound = True
                                    Else
                                        If currentD < nearestPerpendicularD Then
                                            nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                            nearestPerpendicularD = currentD
                                        End If
                                    End If

                                    ' The segment end farther from the foot is stored, so the
                                    ' marker's second leg points along the edge even when the foot
                                    ' sits on one end.
                                    If getDistance(nearestPerpendicularPointCounter, Polyline.Points(i)) > getDistance(nearestPerpendicularPointCounter, Polyline.Points(i + 1)) Then
                                        nearestPerpendicularPointCounterPoint = Polyline.Points(i)
                                    Else
                                        nearestPerpendicularPointCounterPoint = Polyline.Points(i + 1)
                                    End If
                                End If
                            End If

                        End If
                    End If
                    ' Polar candidates are computed only while the polar guide is shown. The line
                    ' from the anchor to the extended end is crossed with segment i, and a Nothing
                    ' result is ignored.
                    If Document.polarLine.Visible Then
                        Dim polarPoint As Object = lineIntersectionPoint(Polyline.Points(i), Polyline.Points(i + 1), Document.Anchor.Point, polarLineEnd)
                        If polarPoint IsNot Nothing Then
                            currentD = getDistance(wPoint, polarPoint)
                            ' A crossing counts only within tolerance of the cursor, so a guide
                            ' far from the pointer produces no polar snap.
                            If currentD <= tolerance Then
                                If Not nearestPolarPointFound Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                    nearestPolarPointFound = True
                                Else
                                    If currentD < nearestPolarD Then
                                        nearestPolarPoint = polarPoint
                                        nearestPolarD = currentD
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The nearest point on each open segment is tracked with no tolerance, so a
                    ' fallback always exists once the polyline has a segment.
                    currentD = nearestPointDistance(wPoint, Polyline.Points(i), Polyline.Points(i + 1))
                    If Not nearestPointFound Then
                        nearestPoint = nearestPointToSegment(wPoint, Polyline.Points(i), Polyline.Points(i + 1))
                        nearestD = currentD
                        nearestPointFound = True
                    Else
                        If currentD < nearestD Then
                            nearestPoint = nearestPointToSegment(wPoint, Polyline.Points(i), Polyline.Points(i + 1))
                            nearestD = currentD
                        End If
                    End If
                Next
                ' A closed polyline adds the segment from the last vertex back to vertex 0 for the
                ' midpoint, perpendicular and polar candidates.
                If Polyline.polylineClosed Then
                    currentPoint.X = ((Polyline.Points(Polyline.Points.Count - 1).X - Polyline.Points(0).X) / 2) + Polyline.Points(0).X
                    currentPoint.Y = ((Polyline.Points(Polyline.Points.Count - 1).Y - Polyline.Points(0).Y) / 2) + Polyline.Points(0).Y
                    currentD = getDistance(wPoint, currentPoint)
                    If currentD <= tolerance Then
                        If Not nearestMidPointFound Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                            nearestMidPointFound = True
                        Else
                            If currentD < nearestMidD Then
                                nearestMidPoint = currentPoint
                                nearestMidD = currentD
                            End If
                        End If
                    End If
                    If Not currentPolyline Is Nothing Then
                        If currentPolyline.Points.Count > 0 Then
                            ' Same perpendicular test as above, on the closing segment between
                            ' vertex 0 and the last vertex.
                            Dim nearestPerpendicularPointCounter As Object = nearestPointToSegment(currentPolyline.Points(currentPolyline.Points.Count - 2), Polyline.Points(0), Polyline.Points(Polyline.Points.Count - 1))

                            If nearestPerpendicularPointCounter IsNot Nothing Then
                                currentD = getDistance(wPoint, nearestPerpendicularPointCounter)
                                If currentD <= tolerance Then
                                    If Not nearestPerpendicularPointFound Then
                                        nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                        nearestPerpendicularD = currentD
                                        nearestPerpendicularPointFound = True
                                    Else
                                        If currentD < nearestPerpendicularD Then
                                            nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                            nearestPerpendicularD = currentD
                                        End If
                                    End If

                                    ' The segment end farther from the foot is again the
                                    ' orientation helper for the marker.
                                    If getDistance(nearestPerpendicularPointCounter, Polyline.Points(0)) > getDistance(nearestPerpendicularPointCounter, Polyline.Points(Polyline.Points.Count - 1)) Then
                                        nearestPerpendicularPointCounterPoint = Polyline.Points(0)
                                    Else
                                        nearestPerpendicularPointCounterPoint = Polyline.Points(Polyline.Points.Count - 1)
                                    End If
                                End If
                            End If

                        End If
                    End If
                    If Document.polarLine.Visible Then
                        ' The closing segment is crossed with the extended polar guide as well.
                        Dim polarPoint As Object = lineIntersectionPoint(Polyline.Points(Polyline.Points.Count - 1), Polyline.Points(0), Document.Anchor.Point, polarLineEnd)
                        If polarPoint IsNot Nothing Then
                            currentD = getDistance(wPoint, polarPoint)
                            If currentD <= tolerance Then
                                If Not nearestPolarPointFound Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                    nearestPolarPointFound = True
                                Else
                                    If currentD < nearestPolarD Then
                                        nearestPolarPoint = polarPoint
                                        nearestPolarD = currentD
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The closing segment feeds the nearest-point fallback only when no end, mid,
                    ' polar or quadrant candidate was found. This gives the same outcome as always
                    ' feeding it, because the fallback is used only when none of those was found.
                    If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                        currentD = nearestPointDistance(wPoint, Polyline.Points(Polyline.Points.Count - 1), Polyline.Points(0))
                        If Not nearestPointFound Then
                            nearestPoint = nearestPointToSegment(wPoint, Polyline.Points(Polyline.Points.Count - 1), Polyline.Points(0))
                            nearestD = currentD
                            nearestPointFound = True
                        Else
                            If currentD < nearestD Then
                                nearestPoint = nearestPointToSegment(wPoint, Polyline.Points(Polyline.Points.Count - 1), Polyline.Points(0))
                                nearestD = currentD
                            End If
                        End If
                    End If
                End If

            ' Rectangles are handled as a closed loop of four corners.
            Case "CsRectangle"
                Dim Rectangle As CsRectangle = snapEntity
                ' The corners are listed in order around the rectangle with TopLeft repeated at
                ' the end, so each pair i, i+1 covers one of the four edges without a wrap-around
                ' case.
                Dim rectanglePoints As New PointCollection

                rectanglePoints.Add(Rectangle.TopLeft)
                rectanglePoints.Add(Rectangle.TopRight)
                rectanglePoints.Add(Rectangle.BottomRight)
                rectanglePoints.Add(Rectangle.BottomLeft)
                rectanglePoints.Add(Rectangle.TopLeft)

                ' Rectangles of the CenterAndCorner type also offer their centre as an end-point
                ' candidate. It is tested before the corners, so a corner must be strictly nearer
                ' to replace it.
                If Rectangle.RectangleType = CsRectangleType.CenterAndCorner Then
                    currentD = getDistance(wPoint, Rectangle.CenterPoint)
                    If currentD <= tolerance Then
                        If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                            nearestP = Rectangle.CenterPoint
                            nearestEndD = currentD
                            nearestEndPointFound = True
                        Else
                            If currentD < nearestEndD Then
                                nearestP = Rectangle.CenterPoint
                                nearestEndD = currentD
                            End If
                        End If
                    End If
                End If

                ' Four passes, one per edge, each testing corner i, the edge midpoint, the
                ' perpendicular foot, the polar crossing and the nearest point.
                For i As Integer = 0 To rectanglePoints.Count - 2
                    currentD = getDistance(wPoint, rectanglePoints.Item(i))
                    If currentD <= tolerance Then
                        If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                            nearestP = rectanglePoints.Item(i)
                            nearestEndD = currentD
                            nearestEndPointFound = True
                        Else
                            If currentD < nearestEndD Then
                                nearestP = rectanglePoints.Item(i)
                                nearestEndD = currentD
                            End If
                        End If
                    End If
                    ' On the last edge the repeated TopLeft is tested again. It is the same point
                    ' as index 0 and needs to be strictly nearer to replace, so it cannot change
                    ' the winner.
                    If i = rectanglePoints.Count - 2 Then
                        currentD = getDistance(wPoint, rectanglePoints.Item(i + 1))
                        If currentD <= tolerance Then
                            If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                nearestP = rectanglePoints.Item(i + 1)
                                nearestEndD = currentD
                                nearestEndPointFound = True
                            Else
                                If currentD < nearestEndD Then
                                    nearestP = rectanglePoints.Item(i + 1)
                                    nearestEndD = currentD
                                End If
                            End If
                        End If
                    End If

                    currentPoint.X = ((rectanglePoints.Item(i + 1).X - rectanglePoints.Item(i).X) / 2) + rectanglePoints.Item(i).X
                    currentPoint.Y = ((rectanglePoints.Item(i + 1).Y - rectanglePoints.Item(i).Y) / 2) + rectanglePoints.Item(i).Y
                    currentD = getDistance(wPoint, currentPoint)
                    If currentD <= tolerance Then
                        If Not nearestMidPointFound Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                            nearestMidPointFound = True
                        Else
                            If currentD < nearestMidD Then
                                nearestMidPoint = currentPoint
                                nearestMidD = currentD
                            End If
                        End If
                    End If

                    If Not currentPolyline Is Nothing Then
                        If currentPolyline.Points.Count > 0 Then
                            ' Foot of the perpendicular from the in-progress polyline's
                            ' second-to-last vertex onto this rectangle edge.
                            Dim nearestPerpendicularPointCounter As Object = nearestPointToSegment(currentPolyline.Points(currentPolyline.Points.Count - 2), rectanglePoints.Item(i), rectanglePoints.Item(i + 1))

                            If nearestPerpendicularPointCounter IsNot Nothing Then
                                currentD = getDistance(wPoint, nearestPerpendicularPointCounter)
                                If currentD <= tolerance Then
                                    If Not nearestPerpendicularPointFound Then
                                        nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                        nearestPerpendicularD = currentD
                                        nearestPerpendicularPointFound = True
                                    Else
                                        If currentD < nearestPerpendicularD Then
                                            nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                            nearestPerpendicularD = currentD
                                        End If
                                    End If

                                    If getDistance(nearestPerpendicularPointCounter, rectanglePoints.Item(i)) > getDistance(nearestPerpendicularPointCounter, rectanglePoints.Item(i + 1)) Then
                                        nearestPerpendicularPointCounterPoint = rectanglePoints.Item(i)
                                    Else
                                        nearestPerpendicularPointCounterPoint = rectanglePoints.Item(i + 1)
                                    End If
                                End If
                            End If

                        End If
                    End If

                    If Document.polarLine.Visible Then
                        ' The edge from corner i to corner i+1 is crossed with the extended polar
                        ' guide.
                        Dim polarPoint As Object = lineIntersectionPoint(rectanglePoints.Item(i), rectanglePoints.Item(i + 1), Document.Anchor.Point, polarLineEnd)
                        If polarPoint IsNot Nothing Then
                            currentD = getDistance(wPoint, polarPoint)
                            If currentD <= tolerance Then
                                If Not nearestPolarPointFound Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                    nearestPolarPointFound = True
                                Else
                                    If currentD < nearestPolarD Then
                                        nearestPolarPoint = polarPoint
                                        nearestPolarD = currentD
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Rectangle edges always feed the nearest-point fallback, whatever other
                    ' candidates were found.
                    currentD = nearestPointDistance(wPoint, rectanglePoints.Item(i), rectanglePoints.Item(i + 1))
                    If Not nearestPointFound Then
                        nearestPoint = nearestPointToSegment(wPoint, rectanglePoints.Item(i), rectanglePoints.Item(i + 1))
                        nearestD = currentD
                        nearestPointFound = True
                    Else
                        If currentD < nearestD Then
                            nearestPoint = nearestPointToSegment(wPoint, rectanglePoints.Item(i), rectanglePoints.Item(i + 1))
                            nearestD = currentD
                        End If
                    End If
                Next

            ' Curves, arcs and ellipses share the midpoint, polar and nearest-point logic, which
            ' works on paths. Only their characteristic points differ, and the inner Select
            ' handles those.
            Case "CsCurve", "CsArc", "CsEllipse"

                Dim Entity As CsEntity
                Entity = snapEntity
                Dim Curve As CsCurve
                Dim Arc As CsArc
                Dim Ellipse As CsEllipse

                ' The inner Select adds the type-specific end-point and perpendicular candidates
                ' before the shared path work below.
                Select Case snapEntity.EntityType
                    Case "CsCurve"
                        Curve = snapEntity
                        ' Every control point of a curve is an end-point candidate, not only its
                        ' first and last.
                        For i As Integer = 0 To Curve.Points.Count - 1
                            currentD = getDistance(wPoint, Curve.Points(i))
                            If currentD <= tolerance Then
                                If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                    nearestP = Curve.Points(i)
                                    nearestEndD = currentD
                                    nearestEndPointFound = True
                                Else
                                    If currentD < nearestEndD Then
                                        nearestP = Curve.Points(i)
                                        nearestEndD = currentD
                                    End If
                                End If
                            End If
                        Next

                    ' All three defining points of the arc are end-point candidates.
                    Case "CsArc"
                        Arc = snapEntity

                        currentD = getDistance(wPoint, Arc.Point1)
                        If currentD <= tolerance Then
                            If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                nearestP = Arc.Point1
                                nearestEndD = currentD
                                nearestEndPointFound = True
                            Else
                                If currentD < nearestEndD Then
                                    nearestP = Arc.Point1
                                    nearestEndD = currentD
                                End If
                            End If
                        End If

                        currentD = getDistance(wPoint, Arc.Point2)
                        If currentD <= tolerance Then
                            If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                nearestP = Arc.Point2
                                nearestEndD = currentD
                                nearestEndPointFound = True
                            Else
                                If currentD < nearestEndD Then
                                    nearestP = Arc.Point2
                                    nearestEndD = currentD
                                End If
                            End If
                        End If

                        currentD = getDistance(wPoint, Arc.Point3)
                        If currentD <= tolerance Then
                            If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                nearestP = Arc.Point3
                                nearestEndD = currentD
                                nearestEndPointFound = True
                            Else
                                If currentD < nearestEndD Then
                                    nearestP = Arc.Point3
                                    nearestEndD = currentD
                                End If
                            End If
                        End If

                        If Not currentPolyline Is Nothing Then
                            If currentPolyline.Points.Count > 0 Then
                                ' Angle from the arc centre to the reference vertex. The point of
                                ' a circle nearest an outside point lies on the radius toward it,
                                ' so that angle gives the perpendicular foot.
                                Dim alpha As Double = getAngle(Arc.centerPoint, currentPolyline.Points(currentPolyline.Points.Count - 2))

                                ' The foot is used only when that angle falls within the arc's
                                ' sweep between StartAngle and EndAngle, as isAngleInsideAngles
                                ' decides; otherwise the arc offers no perpendicular candidate.
                                If isAngleInsideAngles(alpha, Arc.StartAngle, Arc.EndAngle) Then

                                    ' Foot on the arc: from the centre, at the arc's radius, along
                                    ' the angle alpha.
                                    Dim nearestPerpendicularPointCounter As Object = getPointPolar(Arc.centerPoint, Arc.Radius, alpha)
                                    currentD = getDistance(wPoint, nearestPerpendicularPointCounter)
                                    If currentD <= tolerance Then
                                        If Not nearestPerpendicularPointFound Then
                                            nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                            nearestPerpendicularD = currentD
                                            nearestPerpendicularPointFound = True
                                        Else
                                            If currentD < nearestPerpendicularD Then
                                                nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                                nearestPerpendicularD = currentD
                                            End If
                                        End If

                                        ' The marker helper is a point one unit along the tangent
                                        ' at the foot. Its side, alpha − 90 or alpha + 90, is
                                        ' picked by comparing getDeflectionAngle to the start and
                                        ' to the end angle, so the marker leg follows the arc.
                                        If getDeflectionAngle(alpha, Arc.StartAngle) > getDeflectionAngle(alpha, Arc.EndAngle) Then
                                            nearestPerpendicularPointCounterPoint = getPointPolar(nearestPerpendicularPointCounter, 1, alpha - 90)
                                        Else
                                            nearestPerpendicularPointCounterPoint = getPointPolar(nearestPerpendicularPointCounter, 1, alpha + 90)
                                        End If
                                    End If
                                End If

                            End If
                        End If

                    Case "CsEllipse"
                        Ellipse = snapEntity

                        ' BoundingBox ellipses store two opposite corners, so the centre is their
                        ' midpoint; otherwise StartPoint is already the centre. The centre is
                        ' offered as an end-point candidate.
                        If Ellipse.EllipseType = CsEllipseType.BoundingBox Then
                            currentPoint.X = ((Ellipse.EndPoint.X - Ellipse.StartPoint.X) / 2) + Ellipse.StartPoint.X
                            currentPoint.Y = ((Ellipse.EndPoint.Y - Ellipse.StartPoint.Y) / 2) + Ellipse.StartPoint.Y
                        Else
                            currentPoint = Ellipse.StartPoint
                        End If
                        currentD = getDistance(wPoint, currentPoint)
                        If currentD <= tolerance Then
                            If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                nearestP = currentPoint
                                nearestEndD = currentD
                                nearestEndPointFound = True
                            Else
                                If currentD < nearestEndD Then
                                    nearestP = currentPoint
                                    nearestEndD = currentD
                                End If
                            End If
                        End If
                        ' Only forced circles get a perpendicular foot: the point at radius
                        ' RadiusX along the angle from the centre to the reference vertex.
                        ' Ellipses that are not circles get no perpendicular candidate.
                        If Ellipse.ForceCircle And Not currentPolyline Is Nothing Then
                            If currentPolyline.Points.Count > 0 Then
                                Dim alpha As Double = getAngle(Ellipse.CenterPoint, currentPolyline.Points(currentPolyline.Points.Count - 2))
                                Dim nearestPerpendicularPointCounter As Object = getPointPolar(Ellipse.CenterPoint, Ellipse.RadiusX, alpha)
                                currentD = getDistance(wPoint, nearestPerpendicularPointCounter)
                                If currentD <= tolerance Then
                                    If Not nearestPerpendicularPointFound Then
                                        nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                        nearestPerpendicularD = currentD
                                        nearestPerpendicularPointFound = True
                                    Else
                                        If currentD < nearestPerpendicularD Then
                                            nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                            nearestPerpendicularD = currentD
                                        End If
                                    End If

                                    ' The tangent helper lies one unit away at alpha − 90, so the
                                    ' marker leg runs along the circle.
                                    nearestPerpendicularPointCounterPoint = getPointPolar(nearestPerpendicularPointCounter, 1, alpha - 90)
                                End If

                            End If
                        End If
                    Case "CsRectangle"

                End Select

                ' Midpoint by length along the entity's path: GetPointAtFractionLength with 0.5
                ' gives the point halfway along it. Any exception just leaves out the midpoint
                ' candidate.
                Try
                    Entity.Path.GetPointAtFractionLength(0.5, currentPoint, currentTangent)
                    currentD = getDistance(wPoint, currentPoint)
                    If currentD <= tolerance Then
                        If Not nearestMidPointFound Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                            nearestMidPointFound = True
                        Else
                            If currentD < nearestMidD Then
                                nearestMidPoint = currentPoint
                                nearestMidD = currentD
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' Polar crossings are looked for on snapEntity.flattenedPath, the flattened
                ' geometry SetNearestEntity stored when it chose this entity, so this branch
                ' depends on that call having run for the same entity.
                If Document.polarLine.Visible Then

                    For Each currentPath In snapEntity.flattenedPath.Figures
                        For i = 0 To currentPath.Segments.Count - 1
                            ' prevPoint is reset to the figure's start at its first segment, so
                            ' each LineSegment is measured from the end of the piece before it.
                            If i = 0 Then
                                prevPoint = currentPath.StartPoint
                            End If
                            ' Flattened geometry can hold PolyLineSegment and LineSegment pieces;
                            ' any other segment kind is skipped.
                            If TypeOf currentPath.Segments.Item(i) Is PolyLineSegment Then
                                currentPolySegment = currentPath.Segments.Item(i)
                                For j = 0 To currentPolySegment.Points.Count - 2

                                    ' Each consecutive pair of points in the poly segment is
                                    ' crossed with the extended polar guide.
                                    Dim polarPoint As Object = lineIntersectionPoint(currentPolySegment.Points(j), currentPolySegment.Points(j + 1), Document.Anchor.Point, polarLineEnd)
                                    If polarPoint IsNot Nothing Then
                                        currentD = getDistance(wPoint, polarPoint)
                                        If currentD <= tolerance Then
                                            If Not nearestPolarPointFound Then
                                                nearestPolarPoint = polarPoint
                                                nearestPolarD = currentD
                                                nearestPolarPointFound = True
                                            Else
                                                If currentD < nearestPolarD Then
                                                    nearestPolarPoint = polarPoint
                                                    nearestPolarD = currentD
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                ' The last point of the poly segment becomes the start for a
                                ' following LineSegment.
                                prevPoint = currentPolySegment.Points(currentPolySegment.Points.Count - 1)
                            ElseIf TypeOf currentPath.Segments.Item(i) Is LineSegment Then
                                currentSegment = currentPath.Segments.Item(i)

                                ' A LineSegment stores only its end, so it is tested from
                                ' prevPoint to that end.
                                Dim polarPoint As Object = lineIntersectionPoint(prevPoint, currentSegment.Point, Document.Anchor.Point, polarLineEnd)
                                If polarPoint IsNot Nothing Then
                                    currentD = getDistance(wPoint, polarPoint)
                                    If currentD <= tolerance Then
                                        If Not nearestPolarPointFound Then
                                            nearestPolarPoint = polarPoint
                                            nearestPolarD = currentD
                                            nearestPolarPointFound = True
                                        Else
                                            If currentD < nearestPolarD Then
                                                nearestPolarPoint = polarPoint
                                                nearestPolarD = currentD
                                            End If
                                        End If
                                    End If
                                End If

                                prevPoint = currentSegment.Point
                            End If
                        Next
                    Next

                End If

                ' Ellipses also offer four quadrant points: the centre moved by the vertical
                ' radius up and down and by the horizontal radius left and right.
                If Entity.EntityType = "CsEllipse" Then
                    Dim EllipseHr As Double
                    Dim EllipseVr As Double
                    Ellipse = Entity

                    ' Example: a BoundingBox ellipse from (0,0) to (10,4) has centre (5,2) and
                    ' radii 5 and 2, giving quadrants (5,4), (5,0), (0,2) and (10,2). Math.Abs
                    ' keeps the radii positive whichever corner comes first.
                    If Ellipse.EllipseType = CsEllipseType.BoundingBox Then
                        currentPoint.X = ((Ellipse.EndPoint.X - Ellipse.StartPoint.X) / 2) + Ellipse.StartPoint.X
                        currentPoint.Y = ((Ellipse.EndPoint.Y - Ellipse.StartPoint.Y) / 2) + Ellipse.StartPoint.Y
                        EllipseHr = Math.Abs(Ellipse.EndPoint.X - Ellipse.StartPoint.X) / 2
                        EllipseVr = Math.Abs(Ellipse.EndPoint.Y - Ellipse.StartPoint.Y) / 2
                    Else
                        ' In the centre-based form the offsets from StartPoint to EndPoint are the
                        ' radii themselves, not halved.
                        currentPoint = Ellipse.StartPoint
                        EllipseHr = Math.Abs(Ellipse.EndPoint.X - Ellipse.StartPoint.X)
                        EllipseVr = Math.Abs(Ellipse.EndPoint.Y - Ellipse.StartPoint.Y)

                    End If

                    ' Point is a structure, so tmpPoint is a copy. Moving it leaves currentPoint
                    ' at the centre for the next quadrant.
                    Dim tmpPoint = currentPoint
                    tmpPoint.Y += EllipseVr
                    currentD = getDistance(wPoint, tmpPoint)
                    If currentD <= tolerance Then
                        If Not nearestQuadrantPointFound Then
                            nearestQuadrantPoint = tmpPoint
                            nearestQuadrantD = currentD
                            nearestQuadrantPointFound = True
                        Else
                            If currentD < nearestQuadrantD Then
                                nearestQuadrantPoint = tmpPoint
                                nearestQuadrantD = currentD
                            End If
                        End If
                    End If

                    ' Each of the remaining quadrants starts again from a fresh copy of the
                    ' centre.
                    tmpPoint = currentPoint
                    tmpPoint.Y -= EllipseVr
                    currentD = getDistance(wPoint, tmpPoint)
                    If currentD <= tolerance Then
                        If Not nearestQuadrantPointFound Then
                            nearestQuadrantPoint = tmpPoint
                            nearestQuadrantD = currentD
                            nearestQuadrantPointFound = True
                        Else
                            If currentD < nearestQuadrantD Then
                                nearestQuadrantPoint = tmpPoint
                                nearestQuadrantD = currentD
                            End If
                        End If
                    End If

                    tmpPoint = currentPoint
                    tmpPoint.X -= EllipseHr
                    currentD = getDistance(wPoint, tmpPoint)
                    If currentD <= tolerance Then
                        If Not nearestQuadrantPointFound Then
                            nearestQuadrantPoint = tmpPoint
                            nearestQuadrantD = currentD
                            nearestQuadrantPointFound = True
                        Else
                            If currentD < nearestQuadrantD Then
                                nearestQuadrantPoint = tmpPoint
                                nearestQuadrantD = currentD
                            End If
                        End If
                    End If

                    tmpPoint = currentPoint
                    tmpPoint.X += EllipseHr
                    currentD = getDistance(wPoint, tmpPoint)
                    If currentD <= tolerance Then
                        If Not nearestQuadrantPointFound Then
                            nearestQuadrantPoint = tmpPoint
                            nearestQuadrantD = currentD
                            nearestQuadrantPointFound = True
                        Else
                            If currentD < nearestQuadrantD Then
                                nearestQuadrantPoint = tmpPoint
                                nearestQuadrantD = currentD
                            End If
                        End If
                    End If
                End If

                ' The flattened outline feeds the nearest-point fallback only when no end, mid,
                ' polar or quadrant candidate was found. The fallback is tracked with no
                ' tolerance.
                If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then

                    For Each currentPath In snapEntity.flattenedPath.Figures
                        For i = 0 To currentPath.Segments.Count - 1
                            If i = 0 Then
                                prevPoint = currentPath.StartPoint
                            End If
                            If TypeOf currentPath.Segments.Item(i) Is PolyLineSegment Then
                                currentPolySegment = currentPath.Segments.Item(i)
                                For j = 0 To currentPolySegment.Points.Count - 2
                                    ' Same pairwise walk as the polar search above, now keeping
                                    ' the closest projected point on the outline.
                                    currentD = nearestPointDistance(wPoint, currentPolySegment.Points(j), currentPolySegment.Points(j + 1))
                                    If Not nearestPointFound Then
                                        nearestPoint = nearestPointToSegment(wPoint, currentPolySegment.Points(j), currentPolySegment.Points(j + 1))
                                        nearestD = currentD
                                        nearestPointFound = True
                                    Else
                                        If currentD < nearestD Then
                                            nearestPoint = nearestPointToSegment(wPoint, currentPolySegment.Points(j), currentPolySegment.Points(j + 1))
                                            nearestD = currentD
                                        End If
                                    End If
                                Next

                                prevPoint = currentPolySegment.Points(currentPolySegment.Points.Count - 1)
                            ElseIf TypeOf currentPath.Segments.Item(i) Is LineSegment Then
                                currentSegment = currentPath.Segments.Item(i)
                                ' The straight piece runs from prevPoint to the segment's end, as
                                ' in the polar search.
                                currentD = nearestPointDistance(wPoint, prevPoint, currentSegment.Point)
                                If Not nearestPointFound Then
                                    nearestPoint = nearestPointToSegment(wPoint, prevPoint, currentSegment.Point)
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = nearestPointToSegment(wPoint, prevPoint, currentSegment.Point)
                                        nearestD = currentD
                                    End If
                                End If

                                prevPoint = currentSegment.Point
                            End If
                        Next
                    Next

                End If

            ' Images and texts snap as four-cornered boxes.
            Case "CsImage", "CsText"
                Dim bottomLeft As New Point
                Dim bottomRight As New Point
                Dim topLeft As New Point
                Dim topRight As New Point

                ' Image corners are read directly.
                If snapEntity.EntityType = "CsImage" Then
                    Dim img As CsImage = snapEntity
                    bottomLeft = img.BottomLeft
                    bottomRight = img.BottomRight
                    topLeft = img.TopLeft
                    topRight = img.TopRight
                Else
                    Dim txt As CsText = snapEntity
                    Try
                        ' A text's corners come from the first figure of its bounding path: the
                        ' start point, then the first three points of its poly segment. If the
                        ' path is not in that shape, the exception is swallowed and the corners
                        ' keep their initial value.
                        Dim geom As PathGeometry = txt.getBoundingPath
                        Dim fig As PathFigure = geom.Figures(0)
                        Dim line As PolyLineSegment = CType(fig.Segments(0), PolyLineSegment)

                        topLeft = fig.StartPoint
                        topRight = line.Points(0)
                        bottomRight = line.Points(1)
                        bottomLeft = line.Points(2)
                    Catch ex As Exception
                    End Try
                End If

                ' Each of the four corners is an end-point candidate, using the usual
                ' first-or-nearer rule.
                currentD = getDistance(wPoint, bottomLeft)
                If currentD <= tolerance Then
                    If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                        nearestP = bottomLeft
                        nearestEndD = currentD
                        nearestEndPointFound = True
                    Else
                        If currentD < nearestEndD Then
                            nearestP = bottomLeft
                            nearestEndD = currentD
                        End If
                    End If
                End If
                currentD = getDistance(wPoint, bottomRight)
                If currentD <= tolerance Then
                    If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                        nearestP = bottomRight
                        nearestEndD = currentD
                        nearestEndPointFound = True
                    Else
                        If currentD < nearestEndD Then
                            nearestP = bottomRight
                            nearestEndD = currentD
                        End If
                    End If
                End If

                currentD = getDistance(wPoint, topLeft)
                If currentD <= tolerance Then
                    If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                        nearestP = topLeft
                        nearestEndD = currentD
                        nearestEndPointFound = True
                    Else
                        If currentD < nearestEndD Then
                            nearestP = topLeft
                            nearestEndD = currentD
                        End If
                    End If
                End If
                currentD = getDistance(wPoint, topRight)
                If currentD <= tolerance Then
                    If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                        nearestP = topRight
                        nearestEndD = currentD
                        nearestEndPointFound = True
                    Else
                        If currentD < nearestEndD Then
                            nearestP = topRight
                            nearestEndD = currentD
                        End If
                    End If
                End If
                ' The corner array is closed by repeating topLeft, so arrPoint(i) and
                ' arrPoint(i+1) for i from 0 to 3 give the four edges.
                Dim arrPoint(4) As Point

                arrPoint(0) = topLeft
                arrPoint(1) = topRight
                arrPoint(2) = bottomRight
                arrPoint(3) = bottomLeft
                arrPoint(4) = topLeft

                If Not currentPolyline Is Nothing Then
                    If currentPolyline.Points.Count > 0 Then
                        For i = 0 To 3
                            ' Foot of the perpendicular from the in-progress polyline's
                            ' second-to-last vertex onto edge i.
                            Dim nearestPerpendicularPointCounter As Object = nearestPointToSegment(currentPolyline.Points(currentPolyline.Points.Count - 2), arrPoint(i), arrPoint(i + 1))
                            If nearestPerpendicularPointCounter IsNot Nothing Then
                                currentD = getDistance(wPoint, nearestPerpendicularPointCounter)
                                If currentD <= tolerance Then
                                    If Not nearestPerpendicularPointFound Then
                                        nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                        nearestPerpendicularD = currentD
                                        nearestPerpendicularPointFound = True
                                    Else
                                        If currentD < nearestPerpendicularD Then
                                            nearestPerpendicularPoint = nearestPerpendicularPointCounter
                                            nearestPerpendicularD = currentD
                                        End If
                                    End If

                                    ' The edge end farther from the foot is the orientation
                                    ' helper, as for polyline segments.
                                    If getDistance(nearestPerpendicularPointCounter, arrPoint(i)) > getDistance(nearestPerpendicularPointCounter, arrPoint(i + 1)) Then
                                        nearestPerpendicularPointCounterPoint = arrPoint(i)
                                    Else
                                        nearestPerpendicularPointCounterPoint = arrPoint(i + 1)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If


                ' Midpoint of the left edge. The right, top and bottom edges follow, and all four
                ' compete in the one midpoint slot.
                currentPoint.X = ((bottomLeft.X - topLeft.X) / 2) + topLeft.X
                currentPoint.Y = ((bottomLeft.Y - topLeft.Y) / 2) + topLeft.Y
                currentD = getDistance(wPoint, currentPoint)
                If currentD <= tolerance Then
                    If Not nearestMidPointFound Then
                        nearestMidPoint = currentPoint
                        nearestMidD = currentD
                        nearestMidPointFound = True
                    Else
                        If currentD < nearestMidD Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                        End If
                    End If
                End If

                currentPoint.X = ((bottomRight.X - topRight.X) / 2) + topRight.X
                currentPoint.Y = ((bottomRight.Y - topRight.Y) / 2) + topRight.Y
                currentD = getDistance(wPoint, currentPoint)
                If currentD <= tolerance Then
                    If Not nearestMidPointFound Then
                        nearestMidPoint = currentPoint
                        nearestMidD = currentD
                        nearestMidPointFound = True
                    Else
                        If currentD < nearestMidD Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                        End If
                    End If
                End If
                currentPoint.X = ((topRight.X - topLeft.X) / 2) + topLeft.X
                currentPoint.Y = ((topRight.Y - topLeft.Y) / 2) + topLeft.Y
                currentD = getDistance(wPoint, currentPoint)
                If currentD <= tolerance Then
                    If Not nearestMidPointFound Then
                        nearestMidPoint = currentPoint
                        nearestMidD = currentD
                        nearestMidPointFound = True
                    Else
                        If currentD < nearestMidD Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                        End If
                    End If
                End If
                currentPoint.X = ((bottomRight.X - bottomLeft.X) / 2) + bottomLeft.X
                currentPoint.Y = ((bottomRight.Y - bottomLeft.Y) / 2) + bottomLeft.Y
                currentD = getDistance(wPoint, currentPoint)
                If currentD <= tolerance Then
                    If Not nearestMidPointFound Then
                        nearestMidPoint = currentPoint
                        nearestMidD = currentD
                        nearestMidPointFound = True
                    Else
                        If currentD < nearestMidD Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                        End If
                    End If
                End If

                ' Each of the four edges is crossed with the extended polar guide while it is
                ' shown.
                If Document.polarLine.Visible Then

                    Dim polarPoint As Object = lineIntersectionPoint(bottomLeft, topLeft, Document.Anchor.Point, polarLineEnd)
                    If polarPoint IsNot Nothing Then
                        currentD = getDistance(wPoint, polarPoint)
                        If currentD <= tolerance Then
                            If Not nearestPolarPointFound Then
                                nearestPolarPoint = polarPoint
                                nearestPolarD = currentD
                                nearestPolarPointFound = True
                            Else
                                If currentD < nearestPolarD Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                End If
                            End If
                        End If
                    End If

                    polarPoint = lineIntersectionPoint(bottomRight, topRight, Document.Anchor.Point, polarLineEnd)
                    If polarPoint IsNot Nothing Then
                        currentD = getDistance(wPoint, polarPoint)
                        If currentD <= tolerance Then
                            If Not nearestPolarPointFound Then
                                nearestPolarPoint = polarPoint
                                nearestPolarD = currentD
                                nearestPolarPointFound = True
                            Else
                                If currentD < nearestPolarD Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                End If
                            End If
                        End If
                    End If
                    polarPoint = lineIntersectionPoint(topLeft, topRight, Document.Anchor.Point, polarLineEnd)
                    If polarPoint IsNot Nothing Then
                        currentD = getDistance(wPoint, polarPoint)
                        If currentD <= tolerance Then
                            If Not nearestPolarPointFound Then
                                nearestPolarPoint = polarPoint
                                nearestPolarD = currentD
                                nearestPolarPointFound = True
                            Else
                                If currentD < nearestPolarD Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                End If
                            End If
                        End If
                    End If
                    polarPoint = lineIntersectionPoint(bottomLeft, bottomRight, Document.Anchor.Point, polarLineEnd)
                    If polarPoint IsNot Nothing Then
                        currentD = getDistance(wPoint, polarPoint)
                        If currentD <= tolerance Then
                            If Not nearestPolarPointFound Then
                                nearestPolarPoint = polarPoint
                                nearestPolarD = currentD
                                nearestPolarPointFound = True
                            Else
                                If currentD < nearestPolarD Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                End If
                            End If
                        End If
                    End If
                End If


                ' The four edges feed the nearest-point fallback only when no end, mid, polar or
                ' quadrant candidate was found.
                If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then

                    currentD = nearestPointDistance(wPoint, bottomLeft, topLeft)
                    If Not nearestPointFound Then
                        nearestPoint = nearestPointToSegment(wPoint, bottomLeft, topLeft)
                        nearestD = currentD
                        nearestPointFound = True
                    Else
                        If currentD < nearestD Then
                            nearestPoint = nearestPointToSegment(wPoint, bottomLeft, topLeft)
                            nearestD = currentD
                        End If
                    End If
                    currentD = nearestPointDistance(wPoint, bottomRight, topRight)
                    If Not nearestPointFound Then
                        nearestPoint = nearestPointToSegment(wPoint, bottomRight, topRight)
                        nearestD = currentD
                        nearestPointFound = True
                    Else
                        If currentD < nearestD Then
                            nearestPoint = nearestPointToSegment(wPoint, bottomRight, topRight)
                            nearestD = currentD
                        End If
                    End If
                    currentD = nearestPointDistance(wPoint, topLeft, topRight)
                    If Not nearestPointFound Then
                        nearestPoint = nearestPointToSegment(wPoint, topLeft, topRight)
                        nearestD = currentD
                        nearestPointFound = True
                    Else
                        If currentD < nearestD Then
                            nearestPoint = nearestPointToSegment(wPoint, topLeft, topRight)
                            nearestD = currentD
                        End If
                    End If
                    currentD = nearestPointDistance(wPoint, bottomLeft, bottomRight)
                    If Not nearestPointFound Then
                        nearestPoint = nearestPointToSegment(wPoint, bottomLeft, bottomRight)
                        nearestD = currentD
                        nearestPointFound = True
                    Else
                        If currentD < nearestD Then
                            nearestPoint = nearestPointToSegment(wPoint, bottomLeft, bottomRight)
                            nearestD = currentD
                        End If
                    End If

                End If

            ' Leaders follow the polyline pattern without a closing segment. They offer no
            ' perpendicular candidate, and their fallback is updated only while no end, mid, polar
            ' or quadrant candidate exists.
            Case "CsLeader"
                Dim Leader As CsLeader = snapEntity

                For i As Integer = 0 To Leader.Points.Count - 2
                    currentD = getDistance(wPoint, Leader.Points.Item(i))
                    If currentD <= tolerance Then
                        If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                            nearestP = Leader.Points.Item(i)
                            nearestEndD = currentD
                            nearestEndPointFound = True
                        Else
                            If currentD < nearestEndD Then
                                nearestP = Leader.Points.Item(i)
                                nearestEndD = currentD
                            End If
                        End If
                    End If
                    ' As with polylines, the final point is tested on the last pass, since it
                    ' never appears as index i.
                    If i = Leader.Points.Count - 2 Then
                        currentD = getDistance(wPoint, Leader.Points.Item(i + 1))
                        If currentD <= tolerance Then
                            If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                                nearestP = Leader.Points.Item(i + 1)
                                nearestEndD = currentD
                                nearestEndPointFound = True
                            Else
                                If currentD < nearestEndD Then
                                    nearestP = Leader.Points.Item(i + 1)
                                    nearestEndD = currentD
                                End If
                            End If
                        End If

                    End If

                    ' Midpoint of leader segment i.
                    currentPoint.X = ((Leader.Points.Item(i + 1).X - Leader.Points.Item(i).X) / 2) + Leader.Points.Item(i).X
                    currentPoint.Y = ((Leader.Points.Item(i + 1).Y - Leader.Points.Item(i).Y) / 2) + Leader.Points.Item(i).Y
                    currentD = getDistance(wPoint, currentPoint)
                    If currentD <= tolerance Then
                        If Not nearestMidPointFound Then
                            nearestMidPoint = currentPoint
                            nearestMidD = currentD
                            nearestMidPointFound = True
                        Else
                            If currentD < nearestMidD Then
                                nearestMidPoint = currentPoint
                                nearestMidD = currentD
                            End If
                        End If
                    End If

                    ' Each leader segment is crossed with the extended polar guide while it is
                    ' shown.
                    If Document.polarLine.Visible Then
                        Dim polarPoint As Object = lineIntersectionPoint(Leader.Points(i), Leader.Points(i + 1), Document.Anchor.Point, polarLineEnd)
                        If polarPoint IsNot Nothing Then
                            currentD = getDistance(wPoint, polarPoint)
                            If currentD <= tolerance Then
                                If Not nearestPolarPointFound Then
                                    nearestPolarPoint = polarPoint
                                    nearestPolarD = currentD
                                    nearestPolarPointFound = True
                                Else
                                    If currentD < nearestPolarD Then
                                        nearestPolarPoint = polarPoint
                                        nearestPolarD = currentD
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                        currentD = nearestPointDistance(wPoint, Leader.Points.Item(i), Leader.Points.Item(i + 1))
                        If Not nearestPointFound Then
                            nearestPoint = nearestPointToSegment(wPoint, Leader.Points.Item(i), Leader.Points.Item(i + 1))
                            nearestD = currentD
                            nearestPointFound = True
                        Else
                            If currentD < nearestD Then
                                nearestPoint = nearestPointToSegment(wPoint, Leader.Points.Item(i), Leader.Points.Item(i + 1))
                                nearestD = currentD
                            End If
                        End If
                    End If
                Next
            ' A symbol reference offers only its insertion point, and it is accepted with no
            ' tolerance test. Whenever a symbol is the snap entity, the result is therefore its
            ' insertion point with type EndPoint, however far away the cursor is.
            Case "CsSymbolReference"
                Dim SymbolReference As CsSymbolReference = snapEntity

                currentD = getDistance(wPoint, SymbolReference.InsertionPoint)

                If Not nearestEndPointFound And Not nearestMidPointFound And Not nearestPolarPointFound And Not nearestQuadrantPointFound Then
                    nearestP = SymbolReference.InsertionPoint
                    nearestEndD = currentD
                    nearestEndPointFound = True
                Else
                    If currentD < nearestD Then
                        nearestP = SymbolReference.InsertionPoint
                        nearestEndD = currentD
                    End If
                End If
            ' Types with no branch here produce no candidates, so the result becomes the cursor
            ' point with type None.
            Case Else
        End Select

        ' If any special candidate was found, the result starts from the end point. Mid,
        ' perpendicular, polar and quadrant candidates then replace it, in that order, whenever
        ' they are strictly closer to wPoint. On equal distance the earlier kind stays.
        If nearestEndPointFound Or nearestMidPointFound Or nearestPerpendicularPointFound Or nearestPolarPointFound Or nearestQuadrantPointFound Then
            result.Point = nearestP
            result.SnapType = CsEntitySnapType.EndPoint
            ' The length midpoint is skipped whenever a quadrant was found, so on an ellipse it
            ' can win only when no quadrant lies within tolerance.
            If nearestMidPointFound And Not nearestQuadrantPointFound Then
                If getDistance(wPoint, nearestMidPoint) < getDistance(wPoint, result.Point) Then
                    result.Point = nearestMidPoint
                    result.SnapType = CsEntitySnapType.MidPoint
                End If
            End If
            ' A perpendicular foot exists only while a polyline is being drawn, as set up before
            ' the Select.
            If nearestPerpendicularPointFound Then
                If getDistance(wPoint, nearestPerpendicularPoint) < getDistance(wPoint, result.Point) Then
                    result.Point = nearestPerpendicularPoint
                    result.SnapType = CsEntitySnapType.PerpendicularPoint
                End If
            End If
            If nearestPolarPointFound Then
                If getDistance(wPoint, nearestPolarPoint) < getDistance(wPoint, result.Point) Then
                    result.Point = nearestPolarPoint
                    result.SnapType = CsEntitySnapType.PolarPoint
                End If

            End If
            If nearestQuadrantPointFound Then
                If getDistance(wPoint, nearestQuadrantPoint) < getDistance(wPoint, result.Point) Then
                    result.Point = nearestQuadrantPoint
                    result.SnapType = CsEntitySnapType.QuadrantPoint
                End If
            End If
        Else
            ' With no special candidate, the nearest outline point is used if one was computed.
            ' Otherwise the cursor point is returned with type None.
            If nearestPointFound Then
                result.Point = nearestPoint
                result.SnapType = CsEntitySnapType.NearestPoint
            Else
                result.Point = wPoint
                result.SnapType = CsEntitySnapType.None
            End If
        End If


        ' Marker half-size is 6 / Scale and the perpendicular leg is twice that. At scale 2, vr is
        ' 3, so the end-point square is 6 units wide.
        Dim vr As Double = 6 / Document.Scale
        Dim hr As Double = vr * 2

        ' RenderOpen replaces the previous marker even when showMarker is False, so a call without
        ' a marker also erases the old one. Close commits whatever was drawn.
        Dim dc As DrawingContext = dv.RenderOpen
        If showMarker Then
            Select Case result.SnapType
                Case CsEntitySnapType.EndPoint
                    ' Pen width 1 / Scale keeps the stroke as thin as the other markers at any
                    ' scale.
                    Dim p2 As New System.Windows.Media.Pen(Brushes.DarkOrange, 1 / Document.Scale)
                    ' Hollow square centred on the point, 2 × vr on each side.
                    dc.DrawRectangle(Nothing, p2, New System.Windows.Rect(result.Point.X - vr, result.Point.Y - vr, vr * 2, vr * 2))
                Case CsEntitySnapType.MidPoint
                    Dim p2 As New System.Windows.Media.Pen(Brushes.DarkOrange, 1 / Document.Scale)
                    ' Triangle with its base at Y − vr and its apex at Y + vr, below the point in
                    ' the usual Y-down screen axes.
                    dc.DrawLine(p2, New Point(result.Point.X - vr, result.Point.Y - vr), New Point(result.Point.X, result.Point.Y + vr))
                    dc.DrawLine(p2, New Point(result.Point.X + vr, result.Point.Y - vr), New Point(result.Point.X, result.Point.Y + vr))
                    dc.DrawLine(p2, New Point(result.Point.X - vr, result.Point.Y - vr), New Point(result.Point.X + vr, result.Point.Y - vr))
                Case CsEntitySnapType.PerpendicularPoint
                    ' The right-angle mark uses the in-progress polyline's second-to-last vertex,
                    ' the same reference the feet were computed from. currentPolyline is always
                    ' set when this type is chosen, because perpendicular candidates arise only
                    ' then.
                    Dim pPoint As Point = currentPolyline.Points(currentPolyline.Points.Count - 2)

                    Dim pp(2) As Point
                    ' pp(0) lies hr from the foot toward the reference vertex and pp(2) lies hr
                    ' toward the stored helper point. pp(1) is pp(0) moved hr in that same helper
                    ' direction, so the two lines close a small square corner.
                    pp(0) = getPointPolar(result.Point, hr, getAngle(result.Point, pPoint))
                    pp(1) = getPointPolar(pp(0), hr, getAngle(result.Point, nearestPerpendicularPointCounterPoint))
                    pp(2) = getPointPolar(result.Point, hr, getAngle(result.Point, nearestPerpendicularPointCounterPoint))

                    Dim p2 As New System.Windows.Media.Pen(Brushes.DarkOrange, 1 / Document.Scale)
                    dc.DrawLine(p2, pp(0), pp(1))
                    dc.DrawLine(p2, pp(1), pp(2))
                Case CsEntitySnapType.PolarPoint
                    Dim p As New System.Windows.Media.Pen(Brushes.DarkOrange, 1 / Document.Scale)
                    ' An X of half-size vr inside a circle of radius vr.
                    dc.DrawLine(p, New Point(result.Point.X - vr, result.Point.Y - vr), New Point(result.Point.X + vr, result.Point.Y + vr))
                    dc.DrawLine(p, New Point(result.Point.X - vr, result.Point.Y + vr), New Point(result.Point.X + vr, result.Point.Y - vr))
                    dc.DrawEllipse(Nothing, p, result.Point, vr, vr)

                Case CsEntitySnapType.QuadrantPoint
                    Dim p As New System.Windows.Media.Pen(Brushes.DarkOrange, 1 / Document.Scale)
                    ' Diamond with its corners vr above, below, left and right of the point.
                    dc.DrawLine(p, New Point(result.Point.X, result.Point.Y + vr), New Point(result.Point.X + vr, result.Point.Y))
                    dc.DrawLine(p, New Point(result.Point.X + vr, result.Point.Y), New Point(result.Point.X, result.Point.Y - vr))
                    dc.DrawLine(p, New Point(result.Point.X, result.Point.Y - vr), New Point(result.Point.X - vr, result.Point.Y))

                    dc.DrawLine(p, New Point(result.Point.X - vr, result.Point.Y), New Point(result.Point.X, result.Point.Y + vr))

                Case CsEntitySnapType.NearestPoint
                    ' Red hourglass: the two diagonals plus the top and bottom edges of a square.
                    ' It is the only marker not drawn in dark orange.
                    Dim p As New System.Windows.Media.Pen(Brushes.Red, 1 / Document.Scale)
                    dc.DrawLine(p, New Point(result.Point.X - vr, result.Point.Y - vr), New Point(result.Point.X + vr, result.Point.Y + vr))
                    dc.DrawLine(p, New Point(result.Point.X - vr, result.Point.Y + vr), New Point(result.Point.X + vr, result.Point.Y - vr))
                    dc.DrawLine(p, New Point(result.Point.X - vr, result.Point.Y + vr), New Point(result.Point.X + vr, result.Point.Y + vr))
                    dc.DrawLine(p, New Point(result.Point.X - vr, result.Point.Y - vr), New Point(result.Point.X + vr, result.Point.Y - vr))
            End Select
        End If
        dc.Close()

        ' The result is returned whether or not a marker was drawn.
        Return result
    End Function

    ''' <summary>
    ''' The entity chosen by the most recent SetNearestEntity. It is Nothing after Clear, when that
    ''' search found no candidate, or after its early exit. CalculateEntitySnapPoint, AddPoint,
    ''' DeletePoint and IsEntitySet all read it.
    ''' </summary>
    Private snapEntity As CsEntity

    ''' <summary>
    ''' Stores in snapEntity the entity whose outline passes nearest wPoint, with no distance limit,
    ''' among entities on the active sheet or on a master sheet the active sheet shows. useSelection
    ''' True searches only the selected items; False searches everything, or only unselected items
    ''' while a whole selection is the grip. The grip entity itself is always skipped.
    ''' </summary>
    Public Sub SetNearestEntity(ByVal wPoint As System.Windows.Point, ByVal useSelection As Boolean)
        Dim e As CsEntity
        Dim nearestPointFound As Boolean = False
        Dim nearestEntity As CsEntity = Nothing
        ' The grip is the object being dragged. It may be a single entity or the selection itself,
        ' and the runtime type name tells the two apart.
        Dim nearestGrip As Object = Document.Selection.GripEntity
        Dim nearestGripIndex As Integer = Document.Selection.GripIndex
        Dim nearestD As Double
        Dim currentD As Double
        Dim i As Integer
        Dim isItemAGrip As Boolean = False
        Dim searchEntities As New CsEntities

        ' Progress is opened before any exit, and every path below closes it again, the early
        ' return included.
        OpenProgress()

        If useSelection Then
            If Not nearestGrip Is Nothing Then
                ' snapEntity is cleared, so AddPoint and DeletePoint do nothing while a whole
                ' selection is the grip.
                If nearestGrip.GetType.Name = "CsSelection" Then
                    'we search for selected entities, maybe the user has dragged a selection...
                    CloseProgress()
                    snapEntity = Nothing
                    Exit Sub
                End If
            End If

            ' With useSelection the search list is a fresh copy of the selected items only.
            For Each e In Document.Selection.Items
                searchEntities.Add(e)
            Next
        Else
            If nearestGrip Is Nothing Then
                nearestGripIndex = -1
            Else
                ' A whole selection as grip switches to searching only unselected entities.
                If nearestGrip.GetType.Name = "CsSelection" Then
                    isItemAGrip = True
                End If
            End If
            ' While the whole selection is the grip, selected entities are left out, so the items
            ' being moved are never picked.
            If isItemAGrip Then
                For Each e In Document.Entities
                    If Not e.Selected Then
                        searchEntities.Add(e)
                    End If
                Next
            Else
                ' searchEntities refers to Document.Entities itself here; the loop below only
                ' reads it.
                searchEntities = Document.Entities
            End If
        End If

        ' i counts every visited entity, including those skipped by the sheet test, for the
        ' progress bar.
        For Each e In searchEntities
            i = i + 1
            ' An entity is a candidate when it lies on the active sheet, or when it lies on a
            ' master sheet and the active sheet shows its master sheet.
            If e.SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(e.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet) Then
                Select Case e.EntityType
                    Case "CsPolyline"
                        Dim polyline As CsPolyline = e

                        ' The grip entity is skipped entirely, so a dragged item is never its own
                        ' snap target.
                        If Not nearestGrip Is e Then
                            ' Minimum distance over all segments. Unlike the edit methods there is
                            ' no tolerance, so the nearest entity is found however far away it is.
                            For j As Integer = 0 To polyline.Points.Count - 2
                                currentD = nearestPointDistance(wPoint, polyline.Points(j), polyline.Points(j + 1))
                                If Not nearestPointFound Then
                                    nearestEntity = e
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestEntity = e
                                        nearestD = currentD
                                    End If
                                End If
                            Next
                            ' Closed polylines also measure the segment from the last vertex back
                            ' to vertex 0.
                            If polyline.polylineClosed Then
                                currentD = nearestPointDistance(wPoint, polyline.Points(polyline.Points.Count - 1), polyline.Points(0))
                                If Not nearestPointFound Then
                                    nearestEntity = e
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestEntity = e
                                        nearestD = currentD
                                    End If
                                End If
                            End If

                        End If
                    ' Rectangles are measured on their four edges, using the same closed corner
                    ' list as CalculateEntitySnapPoint.
                    Case "CsRectangle"
                        Dim Rectangle As CsRectangle = e

                        Dim rectanglePoints As New PointCollection

                        rectanglePoints.Add(Rectangle.TopLeft)
                        rectanglePoints.Add(Rectangle.TopRight)
                        rectanglePoints.Add(Rectangle.BottomRight)
                        rectanglePoints.Add(Rectangle.BottomLeft)
                        rectanglePoints.Add(Rectangle.TopLeft)

                        If Not nearestGrip Is e Then
                            For j As Integer = 0 To rectanglePoints.Count - 2
                                currentD = nearestPointDistance(wPoint, rectanglePoints.Item(j), rectanglePoints.Item(j + 1))
                                If Not nearestPointFound Then
                                    nearestEntity = e
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestEntity = e
                                        nearestD = currentD
                                    End If
                                End If
                            Next
                        End If
                    ' Revision clouds always include their closing segment, which matches how
                    ' AddPoint treats them.
                    Case "CsRevisionCloud"
                        Dim RevisionCloud As CsRevisionCloud = e

                        If Not nearestGrip Is e Then
                            For j As Integer = 0 To RevisionCloud.Points.Count - 1
                                If j < RevisionCloud.Points.Count - 1 Then
                                    currentD = nearestPointDistance(wPoint, RevisionCloud.Points.Item(j), RevisionCloud.Points.Item(j + 1))
                                Else
                                    currentD = nearestPointDistance(wPoint, RevisionCloud.Points.Item(RevisionCloud.Points.Count - 1), RevisionCloud.Points.Item(0))
                                End If

                                If Not nearestPointFound Then
                                    nearestEntity = e
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestEntity = e
                                        nearestD = currentD
                                    End If
                                End If
                            Next
                        End If
                    Case "CsCurve", "CsArc", "CsEllipse"
                        Dim Entity As CsEntity = e
                        Dim flattenGeom As PathGeometry
                        If Not nearestGrip Is e Then
                            ' The outline is flattened with an absolute tolerance of 0.01 drawing
                            ' units. This is computed for every candidate, but stored on the
                            ' entity only when it becomes the nearest, for use by
                            ' CalculateEntitySnapPoint.
                            flattenGeom = Entity.Path.GetFlattenedPathGeometry(0.01, ToleranceType.Absolute)
                            Dim currentPath As PathFigure
                            Dim currentSegment As LineSegment
                            Dim currentPolySegment As PolyLineSegment
                            Dim prevPoint As Point
                            For Each currentPath In flattenGeom.Figures
                                For j = 0 To currentPath.Segments.Count - 1
                                    If j = 0 Then
                                        prevPoint = currentPath.StartPoint
                                    End If
                                    If TypeOf currentPath.Segments.Item(j) Is PolyLineSegment Then
                                        currentPolySegment = currentPath.Segments.Item(j)
                                        For k = 0 To currentPolySegment.Points.Count - 2
                                            currentD = nearestPointDistance(wPoint, currentPolySegment.Points(k), currentPolySegment.Points(k + 1))
                                            If Not nearestPointFound Then
                                                nearestEntity = e
                                                ' Storing flattenGeom here ties the cached geometry
                                                ' to the entity. An entity that was nearest earlier
                                                ' in the loop keeps its stored geometry after
                                                ' another one overtakes it.
                                                nearestEntity.flattenedPath = flattenGeom
                                                nearestD = currentD
                                                nearestPointFound = True
                                            Else
                                                If currentD < nearestD Then
                                                    nearestEntity = e
                                                    nearestEntity.flattenedPath = flattenGeom
                                                    nearestD = currentD

                                                End If
                                            End If
                                        Next
                                        prevPoint = currentPolySegment.Points(currentPolySegment.Points.Count - 1)
                                    ElseIf TypeOf currentPath.Segments.Item(j) Is LineSegment Then
                                        currentSegment = currentPath.Segments.Item(j)
                                        ' A LineSegment is measured from prevPoint to its end, as
                                        ' in CalculateEntitySnapPoint.
                                        currentD = nearestPointDistance(wPoint, prevPoint, currentSegment.Point)
                                        If Not nearestPointFound Then
                                            nearestEntity = e
                                            nearestEntity.flattenedPath = flattenGeom
                                            nearestD = currentD
                                            nearestPointFound = True
                                        Else
                                            If currentD < nearestD Then
                                                nearestEntity = e
                                                nearestEntity.flattenedPath = flattenGeom
                                                nearestD = currentD

                                            End If
                                        End If
                                        prevPoint = currentSegment.Point
                                    End If
                                Next
                            Next
                        End If
                    Case "CsImage", "CsText"
                        Dim bottomLeft As Point
                        Dim bottomRight As Point
                        Dim topLeft As Point
                        Dim topRight As Point

                        ' Box corners are found the same way as in CalculateEntitySnapPoint. For
                        ' text, a failed lookup leaves the corners at their default.
                        If e.EntityType = "CsImage" Then
                            Dim img As CsImage = e
                            bottomLeft = img.BottomLeft
                            bottomRight = img.BottomRight
                            topLeft = img.TopLeft
                            topRight = img.TopRight
                        Else
                            Dim txt As CsText = e
                            Try
                                Dim geom As PathGeometry = txt.getBoundingPath
                                Dim fig As PathFigure = geom.Figures(0)
                                Dim line As PolyLineSegment = CType(fig.Segments(0), PolyLineSegment)

                                topLeft = fig.StartPoint
                                topRight = line.Points(0)
                                bottomRight = line.Points(1)
                                bottomLeft = line.Points(2)
                            Catch ex As Exception
                            End Try
                        End If
                        ' Each of the four box edges counts as one segment of the entity's
                        ' outline.
                        If Not nearestGrip Is e Then
                            currentD = nearestPointDistance(wPoint, bottomLeft, topLeft)
                            If Not nearestPointFound Then
                                nearestEntity = e
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestEntity = e
                                    nearestD = currentD
                                End If
                            End If
                        End If

                        If Not nearestGrip Is e Then
                            currentD = nearestPointDistance(wPoint, bottomRight, topRight)
                            If Not nearestPointFound Then
                                nearestEntity = e
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestEntity = e
                                    nearestD = currentD
                                End If
                            End If
                        End If

                        If Not nearestGrip Is e Then
                            currentD = nearestPointDistance(wPoint, topLeft, topRight)
                            If Not nearestPointFound Then
                                nearestEntity = e
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestEntity = e
                                    nearestD = currentD
                                End If
                            End If
                        End If
                        If Not nearestGrip Is e Then
                            currentD = nearestPointDistance(wPoint, bottomLeft, bottomRight)
                            If Not nearestPointFound Then
                                nearestEntity = e
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestEntity = e
                                    nearestD = currentD
                                End If
                            End If
                        End If
                    Case "CsLeader"
                        Dim Leader As CsLeader = e

                        ' Leader segments are measured as an open chain.
                        If Not nearestGrip Is e Then
                            For j As Integer = 0 To Leader.Points.Count - 2
                                currentD = nearestPointDistance(wPoint, Leader.Points.Item(j), Leader.Points.Item(j + 1))
                                If Not nearestPointFound Then
                                    nearestEntity = e
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestEntity = e
                                        nearestD = currentD
                                    End If
                                End If
                            Next
                        End If

                    Case "CsSymbolReference"
                        Dim SymbolReference As CsSymbolReference = e

                        If Not nearestGrip Is e Then
                            ' A symbol reference is measured by the distance to its insertion
                            ' point alone.
                            currentD = getDistance(wPoint, SymbolReference.InsertionPoint)
                            If Not nearestPointFound Then
                                nearestEntity = e
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestEntity = e
                                    nearestD = currentD
                                End If
                            End If
                        End If

                    Case Else
                End Select
            End If
            ' Percent complete is measured against the whole document's entity count even when a
            ' smaller list is searched. With 50 of 200 entities visited the bar shows 25.
            SetProgress(i / Document.Entities.Count * 100, "")
        Next
        CloseProgress()
        ' snapEntity becomes Nothing when no candidate entity was visited, which makes IsEntitySet
        ' False.
        snapEntity = nearestEntity
    End Sub


    ''' <summary>
    ''' Rounds a length or coordinate to the grid unit chosen in csApp.Snap, read according to
    ''' csApp.Units. Any other snap setting returns the value unchanged.
    ''' </summary>
    Private Function SnapDistance(ByVal distance As Double) As Double
        Dim rValue As Double = distance
        Dim newSnap As CsGridSnapType = csApp.Snap

        If csApp.Units = CsUnits.English Then
            Select Case newSnap
                Case CsGridSnapType.InchCentimeter
                    ' Int rounds down, so negative values split consistently: −3.55 becomes −4
                    ' feet plus 0.45 of a foot.
                    Dim feetPart As Integer = Int(distance)
                    ' Assigning to an Integer rounds to the nearest whole inch, with halves going
                    ' to the even one. Example: 3.55 feet gives 6.6 inches, rounded to 7, so 3 +
                    ' 7/12 ≈ 3.5833. A fraction that rounds to 12 inches carries into the next
                    ' foot: 3.97 gives 4.
                    Dim inchPart As Integer = ((distance - feetPart) * 12)
                    rValue = feetPart + (inchPart / 12)
                Case CsGridSnapType.FootMeter
                    ' CInt rounds to the nearest whole unit, with halves going to the even number:
                    ' 2.5 becomes 2 and 3.5 becomes 4.
                    rValue = CInt(distance)
            End Select
        Else
            Select Case newSnap
                Case CsGridSnapType.InchCentimeter
                    ' Rounds to hundredths: 1.234 gives CInt(123.4) = 123, so 1.23.
                    rValue = CInt(distance * 100) / 100
                Case CsGridSnapType.FootMeter
                    rValue = CInt(distance)
            End Select
        End If

        Return rValue
    End Function

    ''' <summary>
    ''' Finds where two lines meet when both of their directions are near a polar increment. Each
    ''' line is turned onto its rounded angle, lengthened, then intersected. The result keeps its
    ''' default unless both angles snap and the two rounded angles differ by more than the
    ''' tolerance.
    ''' </summary>
    Public Function GetPolarIntersectionPoint(ByVal startPoint1 As Point, ByVal endPoint1 As Point, ByVal startPoint2 As Point, ByVal endPoint2 As Point) As CsPolarIntersectionResult
        Dim result As New CsPolarIntersectionResult
        '20 times the distance from the anchor
        Dim dim20p = getDistance(startPoint1, startPoint2) * 20
        Dim alpha As Double
        Dim beta As Double

        ' Directions from each start to its end, in degrees, as the comparisons with multiples of
        ' 15, 30 and 45 show.
        alpha = getAngle(startPoint1, endPoint1)
        beta = getAngle(startPoint2, endPoint2)

        Dim line1Start = startPoint1
        Dim line1End = endPoint1
        line1End = getPointPolar(startPoint1, dim20p, alpha)

        Dim line2Start = startPoint2
        Dim line2End = endPoint2
        line2End = getPointPolar(startPoint2, dim20p, beta)

        Dim ptAngle1 As Double
        Dim isSnapAngle1 As Boolean
        ' With polar snap off or set to any other value, isSnapAngle1 stays False and the result
        ' stays empty.
        Select Case csApp.PolarSnap
            Case CsPolarSnap.Degree15
                ' CInt(alpha / 15) * 15 rounds to the nearest multiple. 44° gives CInt(2.93) = 3,
                ' so 45°, 1° away, and it counts only if that gap is within
                ' polarSnapAngleTolerance. Near 360° the rounding can give 360 rather than 0.
                ptAngle1 = CInt(alpha / 15) * 15
                If Math.Abs(alpha - ptAngle1) <= polarSnapAngleTolerance Then
                    isSnapAngle1 = True
                End If
            Case CsPolarSnap.Degree30
                ptAngle1 = CInt(alpha / 30) * 30
                If Math.Abs(alpha - ptAngle1) <= polarSnapAngleTolerance Then
                    isSnapAngle1 = True
                End If
            Case CsPolarSnap.Degree45
                ptAngle1 = CInt(alpha / 45) * 45
                If Math.Abs(alpha - ptAngle1) <= polarSnapAngleTolerance Then
                    isSnapAngle1 = True
                End If
        End Select

        Dim ptAngle2 As Double
        Dim isSnapAngle2 As Boolean

        ' The second direction is rounded the same way, independently of the first.
        Select Case csApp.PolarSnap
            Case CsPolarSnap.Degree15
                ptAngle2 = CInt(beta / 15) * 15
                If Math.Abs(beta - ptAngle2) <= polarSnapAngleTolerance Then
                    isSnapAngle2 = True
                End If
            Case CsPolarSnap.Degree30
                ptAngle2 = CInt(beta / 30) * 30
                If Math.Abs(beta - ptAngle2) <= polarSnapAngleTolerance Then
                    isSnapAngle2 = True
                End If
            Case CsPolarSnap.Degree45
                ptAngle2 = CInt(beta / 45) * 45
                If Math.Abs(beta - ptAngle2) <= polarSnapAngleTolerance Then
                    isSnapAngle2 = True
                End If
        End Select

        If isSnapAngle1 And isSnapAngle2 Then
            ' Rounded angles that agree within the tolerance are treated as parallel and give no
            ' intersection.
            If Math.Abs(ptAngle1 - ptAngle2) > polarSnapAngleTolerance Then
                line1End = getPointPolar(line1Start, dim20p, ptAngle1)
                line2End = getPointPolar(line2Start, dim20p, ptAngle2)

                Dim newPoint = lineIntersectionPoint(line1Start, line1End, line2Start, line2End)
                ' A Nothing from lineIntersectionPoint leaves the result at its default.
                If Not newPoint Is Nothing Then
                    result.Point = newPoint
                    result.SnapType = CsSnapResultType.Polar
                End If
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Snaps ToPoint relative to the anchor: onto a polar increment or an extension direction when
    ''' the angle from the anchor is close enough, otherwise onto the grid. extensionAngle below
    ''' zero, as in the default −1, turns off the extension test.
    ''' </summary>
    Public Function GetPolarOrGridSnapPoint(ByVal Anchor As CsAnchor, ByVal ToPoint As Point, Optional ByVal extensionAngle As Double = -1) As CsSnapResult
        Dim result As New CsSnapResult
        ' Angle from the anchor to ToPoint in degrees, shared by the polar and extension tests.
        Dim ptAngle = getAngle(Anchor.Point, ToPoint)
        Dim ptDistance, rAngle As Double
        result.Point = ToPoint

        ' Polar rounding needs a visible anchor and polar snap switched on.
        If Anchor.Visible And Not csApp.PolarSnap = CsPolarSnap.Off Then
            Select Case csApp.PolarSnap
                Case CsPolarSnap.Degree15
                    ' Example with 15° steps: an angle of 31° rounds to CInt(2.07) × 15 = 30°, and
                    ' it snaps if 1° is within the tolerance.
                    rAngle = CInt(ptAngle / 15) * 15
                    If Math.Abs(ptAngle - rAngle) <= polarSnapAngleTolerance Then
                        result.SnapType = CsSnapResultType.Polar
                    End If
                Case CsPolarSnap.Degree30
                    rAngle = CInt(ptAngle / 30) * 30
                    If Math.Abs(ptAngle - rAngle) <= polarSnapAngleTolerance Then
                        result.SnapType = CsSnapResultType.Polar
                    End If
                Case CsPolarSnap.Degree45
                    rAngle = CInt(ptAngle / 45) * 45
                    If Math.Abs(ptAngle - rAngle) <= polarSnapAngleTolerance Then
                        result.SnapType = CsSnapResultType.Polar
                    End If
            End Select
        End If

        ' The extension direction and its opposite are both tested. A match sets rAngle after the
        ' polar test, so it overrides a polar match. Example: extensionAngle 200 also tests 20,
        ' because 380 wraps to 20.
        If extensionAngle >= 0 Then
            Dim ptAngle2 = extensionAngle
            If Math.Abs(ptAngle - ptAngle2) <= polarSnapAngleTolerance Then
                result.SnapType = CsSnapResultType.Extension
                rAngle = ptAngle2
            End If
            ptAngle2 += 180
            If ptAngle2 >= 360 Then
                ptAngle2 = ptAngle2 - 360
            End If
            If Math.Abs(ptAngle - ptAngle2) <= polarSnapAngleTolerance Then
                result.SnapType = CsSnapResultType.Extension
                rAngle = ptAngle2
            End If
        End If


        ' For polar or extension snaps the length from the anchor is rounded to the grid and the
        ' point is rebuilt on the snapped angle. Example: anchor (0,0), ToPoint (10, 0.1), 15°
        ' steps and FootMeter; about 0.57° rounds to 0, the length 10.0005 rounds to 10, giving
        ' (10,0).
        If result.SnapType = CsSnapResultType.Polar Or result.SnapType = CsSnapResultType.Extension Then
            ptDistance = SnapDistance(getDistance(Anchor.Point, ToPoint))
            result.Point = getPointPolar(Anchor.Point, ptDistance, rAngle)
        End If

        ' Grid rounding. With a visible anchor the offsets from it are rounded on each axis, so
        ' the grid is counted from the anchor; otherwise the absolute coordinates are rounded.
        If (Not result.SnapType = CsSnapResultType.Polar) And (Not result.SnapType = CsSnapResultType.Extension) Then
            If Anchor.Visible Then
                Dim radius_x As Double = SnapDistance(ToPoint.X - Anchor.X)
                Dim radius_y As Double = SnapDistance(ToPoint.Y - Anchor.Y)
                result.Point.X = Anchor.X + radius_x
                result.Point.Y = Anchor.Y + radius_y
            Else
                result.Point.X = SnapDistance(result.Point.X)
                result.Point.Y = SnapDistance(result.Point.Y)
            End If

            ' Grid is reported even when SnapDistance left the values unchanged.
            result.SnapType = CsSnapResultType.Grid
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns the characteristic point nearest wPoint across all visible entities, with no
    ''' distance limit. Candidates include vertices, control points, arc points, ellipse centres,
    ''' rectangle centre and corners, box corners, insertion points, door and window ends, dimension
    ''' points, the visible anchor and the entity being drawn. wPoint itself comes back only when no
    ''' candidate exists.
    ''' </summary>
    Public Function GravitySnapPoint(ByVal wPoint As System.Windows.Point) As System.Windows.Point
        Dim e As CsEntity
        Dim nearestPoint As New Point
        Dim i As Integer
        Dim nearestD As Double
        Dim currentD As Double
        Dim nearestPointFound As Boolean = False
        Dim nearestGrip As Object = Document.Selection.GripEntity
        Dim nearestGripIndex As Integer = Document.Selection.GripIndex
        Dim isItemAGrip As Boolean = False
        Dim searchEntities As New CsEntities

        ' With no grip, the index becomes −1, so no vertex index can match it and nothing is
        ' excluded.
        If nearestGrip Is Nothing Then
            nearestGripIndex = -1
        Else
            If nearestGrip.GetType.Name = "CsSelection" Then
                isItemAGrip = True
            End If
        End If
        ' When a whole selection is the grip, selected entities are left out, as in
        ' SetNearestEntity.
        If isItemAGrip Then
            For Each e In Document.Entities
                If Not e.Selected Then
                    searchEntities.Add(e)
                End If
            Next
        Else
            searchEntities = Document.Entities
        End If

        ' A visible anchor is the first candidate, so any entity point has to be strictly closer
        ' to replace it.
        If Document.Anchor.Visible Then
            currentD = getDistance(wPoint, Document.Anchor.Point)
            nearestPoint = Document.Anchor.Point
            nearestD = currentD
            nearestPointFound = True
        End If


        For Each e In searchEntities
            ' Same sheet filter as SetNearestEntity: the active sheet, or a master sheet the
            ' active sheet shows.
            If e.SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(e.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet) Then
                Select Case e.EntityType
                    Case "CsPolyline"
                        Dim Polyline As CsPolyline = e

                        For i = 0 To Polyline.Points.Count - 1
                            ' Only the one dragged grip point is excluded: a point is skipped when
                            ' its entity is the grip entity and its index equals GripIndex. Other
                            ' points of the same entity still count.
                            If Not nearestGrip Is e Or Not nearestGripIndex = i Then
                                currentD = getDistance(wPoint, Polyline.Points.Item(i))
                                If Not nearestPointFound Then
                                    nearestPoint = Polyline.Points.Item(i)
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = Polyline.Points.Item(i)
                                        nearestD = currentD
                                    End If
                                End If
                            End If

                        Next

                        ' Polylines carrying door and window data also offer each opening's start
                        ' and end points. These are not checked against the grip.
                        If Not Polyline.DataObject Is Nothing Then
                            If Polyline.DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then
                                Dim OpeningLine As CsDoorsWindows = Polyline.DataObject
                                For Each w As CsDoorWindow In OpeningLine.DoorsWindows
                                    currentD = getDistance(wPoint, w.StartPoint)
                                    If Not nearestPointFound Then
                                        nearestPoint = w.StartPoint
                                        nearestD = currentD
                                        nearestPointFound = True
                                    Else
                                        If currentD < nearestD Then
                                            nearestPoint = w.StartPoint
                                            nearestD = currentD
                                        End If
                                    End If
                                    currentD = getDistance(wPoint, w.EndPoint)
                                    If Not nearestPointFound Then
                                        nearestPoint = w.EndPoint
                                        nearestD = currentD
                                        nearestPointFound = True
                                    Else
                                        If currentD < nearestD Then
                                            nearestPoint = w.EndPoint
                                            nearestD = currentD
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Case "CsCurve"
                        Dim Curve As CsCurve = e

                        For i = 0 To Curve.Points.Count - 1
                            ' Curve control points follow the same one-point exclusion as polyline
                            ' vertices.
                            If Not nearestGrip Is e Or Not nearestGripIndex = i Then
                                currentD = getDistance(wPoint, Curve.Points.Item(i))
                                If Not nearestPointFound Then
                                    nearestPoint = Curve.Points.Item(i)
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = Curve.Points.Item(i)
                                        nearestD = currentD
                                    End If
                                End If
                            End If
                        Next

                    Case "CsArc"
                        Dim Arc As CsArc = e

                        ' For arcs, grip indices 0, 1 and 2 stand for Point1, Point2 and Point3.
                        If Not nearestGrip Is e Or Not nearestGripIndex = 0 Then
                            currentD = getDistance(wPoint, Arc.Point1)
                            If Not nearestPointFound Then
                                nearestPoint = Arc.Point1
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = Arc.Point1
                                    nearestD = currentD
                                End If
                            End If
                        End If
                        If Not nearestGrip Is e Or Not nearestGripIndex = 1 Then
                            currentD = getDistance(wPoint, Arc.Point2)
                            If Not nearestPointFound Then
                                nearestPoint = Arc.Point2
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = Arc.Point2
                                    nearestD = currentD
                                End If
                            End If
                        End If
                        If Not nearestGrip Is e Or Not nearestGripIndex = 2 Then
                            currentD = getDistance(wPoint, Arc.Point3)
                            If Not nearestPointFound Then
                                nearestPoint = Arc.Point3
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = Arc.Point3
                                    nearestD = currentD
                                End If
                            End If
                        End If

                    Case "CsEllipse"
                        Dim Ellipse As CsEllipse = e

                        Dim ellipsePoint As New Point

                        ' The centre is computed as in CalculateEntitySnapPoint: the corner
                        ' midpoint for BoundingBox ellipses, StartPoint otherwise.
                        If Ellipse.EllipseType = CsEllipseType.BoundingBox Then
                            ellipsePoint.X = ((Ellipse.EndPoint.X - Ellipse.StartPoint.X) / 2) + Ellipse.StartPoint.X
                            ellipsePoint.Y = ((Ellipse.EndPoint.Y - Ellipse.StartPoint.Y) / 2) + Ellipse.StartPoint.Y
                        Else
                            ellipsePoint = Ellipse.StartPoint
                        End If
                        ' An ellipse offers only its centre, and the whole ellipse is dropped
                        ' while it is the grip.
                        If Not nearestGrip Is e Then
                            currentD = getDistance(wPoint, ellipsePoint)
                            If Not nearestPointFound Then
                                nearestPoint = ellipsePoint
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = ellipsePoint
                                    nearestD = currentD
                                End If
                            End If
                        End If

                    Case "CsRectangle"
                        Dim Rectangle As CsRectangle = e
                        Dim rectanglePoints As New PointCollection

                        ' The centre is listed first, so grip index 0 excludes the centre and
                        ' indices 1 to 4 exclude the corners in the order they are added.
                        rectanglePoints.Add(Rectangle.CenterPoint)
                        rectanglePoints.Add(Rectangle.TopLeft)
                        rectanglePoints.Add(Rectangle.TopRight)
                        rectanglePoints.Add(Rectangle.BottomRight)
                        rectanglePoints.Add(Rectangle.BottomLeft)

                        For i = 0 To rectanglePoints.Count - 1
                            If Not nearestGrip Is e Or Not nearestGripIndex = i Then
                                currentD = getDistance(wPoint, rectanglePoints.Item(i))
                                If Not nearestPointFound Then
                                    nearestPoint = rectanglePoints.Item(i)
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = rectanglePoints.Item(i)
                                        nearestD = currentD
                                    End If
                                End If
                            End If
                        Next
                    Case "CsImage", "CsText"
                        Dim bottomLeft As Point
                        Dim bottomRight As Point
                        Dim topLeft As Point
                        Dim topRight As Point

                        If e.EntityType = "CsImage" Then
                            Dim img As CsImage = e
                            bottomLeft = img.BottomLeft
                            bottomRight = img.BottomRight
                            topLeft = img.TopLeft
                            topRight = img.TopRight
                            ' Images also offer their insertion point, without a grip check.
                            currentD = getDistance(wPoint, img.InsertionPoint)
                            If Not nearestPointFound Then
                                nearestPoint = img.InsertionPoint
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = img.InsertionPoint
                                    nearestD = currentD
                                End If
                            End If
                        Else
                            Dim txt As CsText = e
                            Try
                                Dim geom As PathGeometry = txt.getBoundingPath
                                Dim fig As PathFigure = geom.Figures(0)
                                Dim line As PolyLineSegment = CType(fig.Segments(0), PolyLineSegment)

                                topLeft = fig.StartPoint
                                topRight = line.Points(0)
                                bottomRight = line.Points(1)
                                bottomLeft = line.Points(2)
                            Catch ex As Exception
                            End Try
                            ' A text's own Point is a candidate only for these five alignments;
                            ' other alignments contribute the box corners alone.
                            If txt.TextAlignment = CsTextAlignment.BottomCenter Or _
                                txt.TextAlignment = CsTextAlignment.MiddleLeft Or _
                                txt.TextAlignment = CsTextAlignment.MiddleCenter Or _
                                txt.TextAlignment = CsTextAlignment.MiddleRight Or _
                                txt.TextAlignment = CsTextAlignment.TopCenter Then
                                currentD = getDistance(wPoint, txt.Point)
                                If Not nearestPointFound Then
                                    nearestPoint = txt.Point
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = txt.Point
                                        nearestD = currentD
                                    End If
                                End If
                            End If
                        End If

                        ' Box corners are candidates whatever the grip, and for text they keep
                        ' their default value if the bounding path could not be read.
                        currentD = getDistance(wPoint, bottomLeft)
                        If Not nearestPointFound Then
                            nearestPoint = bottomLeft
                            nearestD = currentD
                            nearestPointFound = True
                        Else
                            If currentD < nearestD Then
                                nearestPoint = bottomLeft
                                nearestD = currentD
                            End If
                        End If

                        currentD = getDistance(wPoint, bottomRight)
                        If Not nearestPointFound Then
                            nearestPoint = bottomRight
                            nearestD = currentD
                            nearestPointFound = True
                        Else
                            If currentD < nearestD Then
                                nearestPoint = bottomRight
                                nearestD = currentD
                            End If
                        End If

                        currentD = getDistance(wPoint, topLeft)
                        If Not nearestPointFound Then
                            nearestPoint = topLeft
                            nearestD = currentD
                            nearestPointFound = True
                        Else
                            If currentD < nearestD Then
                                nearestPoint = topLeft
                                nearestD = currentD
                            End If
                        End If

                        currentD = getDistance(wPoint, topRight)
                        If Not nearestPointFound Then
                            nearestPoint = topRight
                            nearestD = currentD
                            nearestPointFound = True
                        Else
                            If currentD < nearestD Then
                                nearestPoint = topRight
                                nearestD = currentD
                            End If
                        End If

                    Case "CsLeader"
                        Dim Leader As CsLeader = e

                        For i = 0 To Leader.Points.Count - 1
                            ' Leader points use the same one-point grip exclusion.
                            If Not nearestGrip Is e Or Not nearestGripIndex = i Then
                                currentD = getDistance(wPoint, Leader.Points.Item(i))
                                If Not nearestPointFound Then
                                    nearestPoint = Leader.Points.Item(i)
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = Leader.Points.Item(i)
                                        nearestD = currentD
                                    End If
                                End If
                            End If
                        Next

                    Case "CsSymbolReference"
                        Dim SymbolReference As CsSymbolReference = e

                        ' A symbol reference offers its insertion point unless it is the grip
                        ' entity.
                        If Not nearestGrip Is e Then
                            currentD = getDistance(wPoint, SymbolReference.InsertionPoint)
                            If Not nearestPointFound Then
                                nearestPoint = SymbolReference.InsertionPoint
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = SymbolReference.InsertionPoint
                                    nearestD = currentD
                                End If
                            End If
                        End If
                    Case "CsDimension"
                        Dim EntityDimension As CsDimension = e

                        ' Dimension points and snap points are both compared against the same grip
                        ' index, so a grip index excludes the point at that position in each list.
                        For i = 0 To EntityDimension.Points.Count - 1
                            If Not nearestGrip Is e Or Not nearestGripIndex = i Then
                                currentD = getDistance(wPoint, EntityDimension.Points.Item(i))
                                If Not nearestPointFound Then
                                    nearestPoint = EntityDimension.Points.Item(i)
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = EntityDimension.Points.Item(i)
                                        nearestD = currentD
                                    End If
                                End If
                            End If
                        Next
                        For i = 0 To EntityDimension.SnapPoints.Count - 1
                            If Not nearestGrip Is e Or Not nearestGripIndex = i Then
                                currentD = getDistance(wPoint, EntityDimension.SnapPoints.Item(i))
                                If Not nearestPointFound Then
                                    nearestPoint = EntityDimension.SnapPoints.Item(i)
                                    nearestD = currentD
                                    nearestPointFound = True
                                Else
                                    If currentD < nearestD Then
                                        nearestPoint = EntityDimension.SnapPoints.Item(i)
                                        nearestD = currentD
                                    End If
                                End If
                            End If
                        Next

                    Case Else
                End Select
            End If
        Next

        ' The entity being drawn is checked as well, through Document.CurrEntity, with no sheet or
        ' grip test.
        If Not Document.CurrEntity Is Nothing Then
            e = Document.CurrEntity
            Select Case e.EntityType
                Case "CsPolyline"
                    Dim Polyline As CsPolyline = e
                    For i = 0 To Polyline.Points.Count - 1
                        ' Every vertex but the last is a candidate.
                        If Not i = Polyline.Points.Count - 1 Then
                            currentD = getDistance(wPoint, Polyline.Points.Item(i))
                            If Not nearestPointFound Then
                                nearestPoint = Polyline.Points.Item(i)
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = Polyline.Points.Item(i)
                                    nearestD = currentD
                                End If
                            End If
                        End If
                    Next
                Case "CsCurve"
                    Dim curve As CsCurve = e
                    For i = 0 To curve.Points.Count - 1
                        If Not i = curve.Points.Count - 1 Then
                            currentD = getDistance(wPoint, curve.Points.Item(i))
                            If Not nearestPointFound Then
                                nearestPoint = curve.Points.Item(i)
                                nearestD = currentD
                                nearestPointFound = True
                            Else
                                If currentD < nearestD Then
                                    nearestPoint = curve.Points.Item(i)
                                    nearestD = currentD
                                End If
                            End If
                        End If
                    Next
                ' Arcs, ellipses and texts being drawn add no candidates.
                Case "CsArc"
                Case "CsEllipse"
                Case "CsText"

            End Select
        End If

        ' The found point is returned; wPoint is returned unchanged only when no anchor or entity
        ' point was available.
        If nearestPointFound Then
            Return nearestPoint
        Else
            Return wPoint
        End If

    End Function

End Class
