' Replaces the corner where two polyline segments meet with a tangent arc of the configured radius
' (fillet) or with a straight cut (chamfer). SetEntity takes each pick point, finds the picked
' polyline and its nearest vertex, and decides whether one pick already names a corner or a second
' pick is needed. It then hands the stored line1, line2 and pick points to processFillet or
' processChamfer. Both methods choose the two legs the same way, orient each leg to run away from
' the legs' intersection, and compute a cut-back distance from the angle between them. They then
' rewrite or split the polylines, add the arc or chamfer line, and close an undo record.
Option Strict Off
Option Explicit On

Imports WW.Math
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports Point = System.Windows.Point


''' <summary>
''' Holds the selection between pick clicks. After a corner is processed, line1 stays set, so Reset
''' must be called before the next operation; otherwise the next SetEntity call treats its pick as
''' the second line.
''' </summary>
Public Class CsFilletChamfer
    ''' <summary>
    ''' pDoc supplies Scale for the pick tolerances and is passed to the undo records, the clones
    ''' and the fillet arc. Hit testing in SetEntity uses csApp.ActiveDocument instead.
    ''' </summary>
    Private pDoc As CsDocument
    ''' <summary>
    ''' Pick positions for the first and second polyline. The processing methods measure vertex and
    ''' segment distances from them, and SetEntity snaps both to exact vertex coordinates when two
    ''' separate polyline ends are picked with one click.
    ''' </summary>
    Private selPoint1 As Point
    Private selPoint2 As Point
    ''' <summary>
    ''' line1 is the first picked polyline. line2 stays Nothing when a single pick names a corner at
    ''' one vertex, and the processing methods set line2 to line1 when the two ends of line1 meet
    ''' under the pick.
    ''' </summary>
    Public line1 As CsPolyline
    Public line2 As CsPolyline
    ''' <summary>
    ''' Working legs of the corner, written in place during processing. Once the intersection is
    ''' known, each StartPoint is the corner and each EndPoint is the far end of that leg, so Angle
    ''' and Length are then read as measured from the corner.
    ''' </summary>
    Private segment1 As New CsFilletChamferSegment
    Private segment2 As New CsFilletChamferSegment
    ''' <summary>
    ''' Fillet adds an arc. Chamfer sizes the cut so that the chamfer edge itself is ChamferDistance
    ''' long. ChamferX2 cuts ChamferDistance back along each leg.
    ''' </summary>
    Public Enum CsFilletChamferType
        Fillet
        Chamfer
        ChamferX2
    End Enum
    ''' <summary>
    ''' Both defaults are overwritten from the application settings, converted from feet, at the
    ''' start of each processing call, so values assigned here are replaced before use.
    ''' </summary>
    Public FilletRadius As Double = 2
    Public ChamferDistance As Double = 2
    ''' <summary>
    ''' Chooses the processing method: any value other than Fillet goes to processChamfer. Apart
    ''' from that, it only changes the wording of the messages.
    ''' </summary>
    Public Type As CsFilletChamferType = CsFilletChamferType.Fillet

    Public ReadOnly Property Document() As CsDocument
        Get
            Document = pDoc
        End Get
    End Property
    ''' <summary>
    ''' Keeps the document reference for tolerances and undo. Type and the two distances keep their
    ''' defaults until changed.
    ''' </summary>
    Public Sub New(ByRef ParentDocument As CsDocument)
        pDoc = ParentDocument
    End Sub
    ''' <summary>
    ''' Clears the pick state so the next SetEntity call starts a new first selection. Fresh segment
    ''' objects are created because processing writes into segment1 and segment2 in place.
    ''' </summary>
    Public Sub Reset()
        line1 = Nothing
        line2 = Nothing
        segment1 = New CsFilletChamferSegment
        segment2 = New CsFilletChamferSegment
    End Sub
    ''' <summary>
    ''' Handles one pick click. It returns True only when a first polyline was stored and a second
    ''' pick is still needed. It returns False when a corner was processed or a message was shown.
    ''' In the second-pick branch a message does not clear line1, so the first polyline stays stored
    ''' after a rejected second pick.
    ''' </summary>
    Public Function SetEntity(ByVal selectionPoint As Point) As Boolean
        Dim i As Integer
        Dim j As Double
        Dim l As Double
        Dim index1 As Integer
        Dim index2 As Integer
        Dim changeSelPoint2 As Boolean
        Dim entiy1 As CsEntity
        Dim entiy2 As CsEntity

        ' When line1 is empty, this click chooses the first polyline; otherwise the Else branch
        ' treats it as the second pick.
        With csApp.ActiveDocument
            If line1 Is Nothing Then
                entiy1 = .Selection.GetEntityAtPoint(selectionPoint, "")
                If entiy1 IsNot Nothing Then
                    If entiy1.EntityType = "CsPolyline" Then
                        selPoint1 = selectionPoint
                        line1 = entiy1
                        ' Finds the vertex closest to the click among those within 7 /
                        ' Document.Scale of it; l starts at a large sentinel so the first vertex
                        ' inside the tolerance is taken. When no vertex is close enough, index1
                        ' stays 0, the same value as a pick on the first vertex. Example: with
                        ' Scale 2 the tolerance is 3.5, so a click 3 units from vertex 4 and 1
                        ' unit from vertex 5 picks vertex 5.
                        l = 99999
                        index1 = 0
                        For i = 0 To line1.Points.Count - 1
                            j = getDistance(selPoint1, line1.Points(i))
                            If (j < (7 / Document.Scale)) And (j < l) Then
                                l = j
                                index1 = i
                            End If
                        Next
                        ' A pick on an interior vertex names a whole corner on its own: the
                        ' segment before and the segment after that vertex. Processing therefore
                        ' runs at once, with line2 still Nothing.
                        If (index1 > 0) And (index1 < line1.Points.Count - 1) Then
                            If Type = CsFilletChamferType.Chamfer Or Type = CsFilletChamferType.ChamferX2 Then
                                processChamfer()
                            Else
                                processFillet()
                            End If
                            ' False tells the caller that no further pick is needed for this
                            ' corner.
                            Return False
                        Else
                            ' The pick is at an end, or near no vertex. If the opposite end of
                            ' line1 also lies within the tolerance, both ends meet under the
                            ' cursor, and the corner is between the first and last segments. In
                            ' that case no second polyline is looked for.
                            changeSelPoint2 = True
                            If index1 = 0 Then
                                If getDistance(selPoint1, line1.Points(line1.Points.Count - 1)) < (7 / Document.Scale) Then
                                    changeSelPoint2 = False
                                End If
                            ElseIf index1 = line1.Points.Count - 1 Then
                                If getDistance(selPoint1, line1.Points(0)) < (7 / Document.Scale) Then
                                    changeSelPoint2 = False
                                End If
                            End If
                            If changeSelPoint2 Then
                                ' Looks under the same click for a different entity, passing
                                ' line1's handle, to catch two polylines whose ends meet at the
                                ' pick point.
                                entiy2 = .Selection.GetEntityAtPoint(selectionPoint, entiy1.Handle)
                                If entiy2 IsNot Nothing Then
                                    If entiy2.EntityType = "CsPolyline" Then
                                        selPoint2 = selectionPoint
                                        line2 = entiy2
                                        l = 99999
                                        index2 = 0
                                        For i = 0 To line2.Points.Count - 1
                                            j = getDistance(selPoint2, line2.Points(i))
                                            If (j < (7 / Document.Scale)) And (j < l) Then
                                                l = j
                                                index2 = i
                                            End If
                                        Next
                                        ' Only an end vertex of the second polyline can form a
                                        ' corner with line1. index2 also stays 0 when no vertex of
                                        ' line2 is within the tolerance. Both pick points are then
                                        ' set to the chosen vertex coordinates, so the
                                        ' nearest-segment search in processing finds the segment
                                        ' touching each vertex.
                                        If (index2 = 0) Or (index2 = line2.Points.Count - 1) Then
                                            selPoint1 = New Point(line1.Points(index1).X, line1.Points(index1).Y)
                                            selPoint2 = New Point(line2.Points(index2).X, line2.Points(index2).Y)
                                            If Type = CsFilletChamferType.Chamfer Or Type = CsFilletChamferType.ChamferX2 Then
                                                processChamfer()
                                            Else
                                                processFillet()
                                            End If
                                            Return False
                                        End If
                                    End If
                                End If
                            Else
                                ' Both ends of line1 are under the pick. Processing runs with
                                ' line2 Nothing, then checks that the ends really coincide and
                                ' pairs the first and last segments.
                                If Type = CsFilletChamferType.Chamfer Or Type = CsFilletChamferType.ChamferX2 Then
                                    processChamfer()
                                Else
                                    processFillet()
                                End If
                                Return False
                            End If
                            ' Nothing was processed: line1 stays stored, and True asks the caller
                            ' for a second pick.
                            Return True
                        End If
                    Else
                        ' The picked entity is not a polyline; line1 was never assigned, so the
                        ' next pick starts over.
                        If Type = CsFilletChamferType.Fillet Then
                            MsgBox("A line must be selected for the fillet function.")
                        Else
                            MsgBox("A line must be selected for the chamfer function.")
                        End If
                        Return False
                    End If
                Else
                    If Type = CsFilletChamferType.Fillet Then
                        MsgBox("No entity was selected for the fillet function.")
                    Else
                        MsgBox("No entity was selected for the chamfer function.")
                    End If
                    Return False
                End If
            Else
                ' Second pick: any polyline under the click becomes line2. It may be line1 itself
                ' when two segments of the same polyline are wanted. No vertex tolerance applies
                ' here, because processing works with the nearest segments.
                entiy1 = .Selection.GetEntityAtPoint(selectionPoint, "")
                If entiy1 IsNot Nothing Then
                    If entiy1.EntityType = "CsPolyline" Then
                        selPoint2 = selectionPoint
                        line2 = entiy1
                        If Type = CsFilletChamferType.Chamfer Or Type = CsFilletChamferType.ChamferX2 Then
                            processChamfer()
                        Else
                            processFillet()
                        End If
                        Return False
                    Else
                        If Type = CsFilletChamferType.Fillet Then
                            MsgBox("A line must be selected for the fillet function.")
                        Else
                            MsgBox("A line must be selected for the chamfer function.")
                        End If
                        Return False
                    End If
                Else
                    If Type = CsFilletChamferType.Fillet Then
                        MsgBox("No entity was selected for the fillet function.")
                    Else
                        MsgBox("No entity was selected for the chamfer function.")
                    End If
                    Return False
                End If
            End If
        End With
    End Function
    ''' <summary>
    ''' Builds the chamfer for the stored selection. On any rejected geometry it shows a message and
    ''' returns; no polyline is edited before the parallel and length checks pass. The return value
    ''' is Nothing on every path. On success, the polylines are changed, a separate chamfer line may
    ''' be added, and the undo record is closed.
    ''' </summary>
    Private Function processChamfer()
        Dim i As Integer
        Dim index1 As Integer
        Dim index2 As Integer
        Dim j As Double
        Dim l As Double
        Dim tmpPoint As Object
        Dim chamferUndo As CsUndoChamfer
        Dim tmpAngle As Double
        Dim tmpAngle2 As Double
        Dim tmpDistance As Double
        Dim tmpDistance2 As Double
        Dim segment3 As CsFilletChamferSegment
        Dim tmpPoint1 As Point
        Dim tmpPoint2 As Point
        Dim reversePoints As Boolean

        ' Re-read from the settings on every call, converted from feet to drawing units.
        ChamferDistance = convFeetToUnits(csApp.Settings.ChamferDistance)
        ' Single-pick case from SetEntity: the corner is at a vertex of line1, and here the
        ' nearest vertex is searched without any tolerance.
        If (line1 IsNot Nothing) And (line2 Is Nothing) Then
            j = 999999
            For i = 0 To line1.Points.Count - 1
                l = getDistance(selPoint1, line1.Points(i))
                If l < j Then
                    index1 = i
                    j = l
                End If
            Next
            ' An end vertex forms a corner only when the click is about equally far from the first
            ' and last points (difference within 5 / Document.Scale), meaning the two ends
            ' coincide. Example: with Scale 1, distances 1 and 3 pass, while 1 and 9 fail. line2
            ' is then set to line1, so the edit step takes the same-polyline end-to-end branch.
            ' For five points that gives index1 = 0 and index2 = 3.
            If (index1 = 0) Or (index1 = line1.Points.Count - 1) Then
                If Math.Abs(getDistance(selPoint1, line1.Points(0)) - getDistance(selPoint1, line1.Points(line1.Points.Count - 1))) <= (5 / Document.Scale) Then
                    index1 = 0
                    segment1.StartPoint = line1.Points(0)
                    segment1.EndPoint = line1.Points(1)
                    line2 = line1
                    index2 = line2.Points.Count - 2
                    segment2.StartPoint = line2.Points(line2.Points.Count - 1)
                    segment2.EndPoint = line2.Points(line2.Points.Count - 2)
                Else
                    MsgBox("Unable to chamfer line:  The specified end does not meet another segment.")
                    Return Nothing
                End If
            Else
                ' Interior vertex: both legs start at the vertex. segment1 runs back to the
                ' previous point and segment2 runs forward to the next, so the cut points come out
                ' in polyline order.
                segment1.StartPoint = line1.Points(index1)
                segment1.EndPoint = line1.Points(index1 - 1)
                segment2.StartPoint = line1.Points(index1)
                segment2.EndPoint = line1.Points(index1 + 1)
            End If
        Else
            ' Two-pick case: each pick selects the segment of its polyline nearest to it. Here
            ' index1 and index2 are segment indices (segment i joins points i and i+1), not vertex
            ' indices as in the single-pick case.
            j = 999999
            For i = 0 To line1.Points.Count - 2
                l = nearestPointDistance(selPoint1, line1.Points(i), line1.Points(i + 1))
                If l < j Then
                    index1 = i
                    j = l
                End If
            Next
            j = 9999
            For i = 0 To line2.Points.Count - 2
                l = nearestPointDistance(selPoint2, line2.Points(i), line2.Points(i + 1))
                If l < j Then
                    index2 = i
                    j = l
                End If
            Next
            ' The same polyline was picked twice, so the two segments must differ and must either
            ' be neighbours or be its two end segments.
            If line1 Is line2 Then
                If index1 = index2 Then
                    MsgBox("Unable to chamfer line:  The specified segments to chamfer cannot be the same.")
                    Return Nothing
                ElseIf ((index1 = 0) Or (index1 = line1.Points.Count - 2)) And ((index2 = 0) Or (index2 = line2.Points.Count - 2)) And Math.Abs(index2 - index1) > 1 Then
                    If index1 = 0 Then
                        segment1.StartPoint = line1.Points(0)
                        segment1.EndPoint = line1.Points(1)
                    Else
                        segment1.StartPoint = line1.Points(line1.Points.Count - 1)
                        segment1.EndPoint = line1.Points(line1.Points.Count - 2)
                    End If
                    If index2 = 0 Then
                        segment2.StartPoint = line2.Points(0)
                        segment2.EndPoint = line2.Points(1)
                    Else
                        segment2.StartPoint = line2.Points(line2.Points.Count - 1)
                        segment2.EndPoint = line2.Points(line2.Points.Count - 2)
                    End If
                Else
                    ' Neighbouring segments share the vertex at the larger of the two indices, and
                    ' the legs run from that vertex backward and forward. Example: picks on
                    ' segments 2 and 3 give shared vertex 3, with legs toward points 2 and 4.
                    If Math.Abs(index1 - index2) = 1 Then
                        If index1 < index2 Then
                            segment1.StartPoint = line1.Points(index2)
                            segment1.EndPoint = line1.Points(index2 - 1)
                            segment2.StartPoint = line2.Points(index2)
                            segment2.EndPoint = line2.Points(index2 + 1)
                        Else
                            segment1.StartPoint = line1.Points(index1)
                            segment1.EndPoint = line1.Points(index1 - 1)
                            segment2.StartPoint = line2.Points(index1)
                            segment2.EndPoint = line2.Points(index1 + 1)
                        End If
                    Else
                        MsgBox("Unable to chamfer line:  The specified segments are not adjacent.")
                        Return Nothing
                    End If
                End If
            Else
                ' Two different polylines can only be joined at their ends, so each pick must be
                ' on an end segment. A two-point polyline has only segment 0, which always passes
                ' and starts its leg at point 0; its orientation is settled once the intersection
                ' is known.
                If ((index1 = 0) Or (index1 = line1.Points.Count - 2)) And ((index2 = 0) Or (index2 = line2.Points.Count - 2)) Then
                    If index1 = 0 Then
                        segment1.StartPoint = line1.Points(0)
                        segment1.EndPoint = line1.Points(1)
                    Else
                        segment1.StartPoint = line1.Points(line1.Points.Count - 1)
                        segment1.EndPoint = line1.Points(line1.Points.Count - 2)
                    End If
                    If index2 = 0 Then
                        segment2.StartPoint = line2.Points(0)
                        segment2.EndPoint = line2.Points(1)
                    Else
                        segment2.StartPoint = line2.Points(line2.Points.Count - 1)
                        segment2.EndPoint = line2.Points(line2.Points.Count - 2)
                    End If
                Else
                    MsgBox("Unable to create chamfer:  Line endpoint segments must be specified if the chamfer is being created from two different lines.")
                    Return Nothing
                End If
            End If
        End If
        ' Intersects the two legs extended as infinite lines. Nothing here means the legs are
        ' parallel and there is no corner.
        tmpPoint = lineIntersectionPointExt(segment1.StartPoint, segment1.EndPoint, segment2.StartPoint, segment2.EndPoint)
        If tmpPoint IsNot Nothing Then
            ' A two-point line's leg was built from point 0 whichever end faces the other line, so
            ' the leg is flipped when its EndPoint is nearer the intersection. Longer polylines
            ' already start at the end named by the segment index.
            If (line1 IsNot Nothing) And (line2 IsNot Nothing) Then
                If line1.Points.Count = 2 Then
                    ' Example: a line from (0,0) to (10,0) meeting the other line at (12,0).
                    ' EndPoint is 2 away and StartPoint 12 away, so the leg is flipped, and after
                    ' the next step it runs from (12,0) to (0,0).
                    If getDistance(segment1.EndPoint, tmpPoint) < getDistance(segment1.StartPoint, tmpPoint) Then
                        tmpPoint1 = New Point(segment1.StartPoint.X, segment1.StartPoint.Y)
                        tmpPoint2 = New Point(segment1.EndPoint.X, segment1.EndPoint.Y)
                        segment1.StartPoint = New Point(tmpPoint2.X, tmpPoint2.Y)
                        segment1.EndPoint = New Point(tmpPoint1.X, tmpPoint1.Y)
                    End If
                End If
                If line2.Points.Count = 2 Then
                    If getDistance(segment2.EndPoint, tmpPoint) < getDistance(segment2.StartPoint, tmpPoint) Then
                        tmpPoint1 = New Point(segment2.StartPoint.X, segment2.StartPoint.Y)
                        tmpPoint2 = New Point(segment2.EndPoint.X, segment2.EndPoint.Y)
                        segment2.StartPoint = New Point(tmpPoint2.X, tmpPoint2.Y)
                        segment2.EndPoint = New Point(tmpPoint1.X, tmpPoint1.Y)
                    End If
                End If
            End If
            ' Both legs now start at the corner itself, which trims or extends an end segment so
            ' it meets the other line. getPointPolar later steps along each leg's Angle from this
            ' point.
            segment1.StartPoint = New Point(tmpPoint.X, tmpPoint.Y)
            segment2.StartPoint = New Point(tmpPoint.X, tmpPoint.Y)
            ' Chamfer mode makes the chamfer edge ChamferDistance long. The chord between two
            ' points d along legs meeting at angle θ is 2·d·sin(θ/2), so d =
            ' (ChamferDistance/2)/sin(θ/2). Example: θ = 90° and ChamferDistance 2 give d =
            ' 1/0.7071 ≈ 1.414, and a chord of 2. ChamferX2 cuts ChamferDistance back along each
            ' leg.
            If Type = CsFilletChamferType.Chamfer Then
                tmpAngle = getSmallestAngleDifference(segment1.Angle, segment2.Angle)
                tmpAngle2 = tmpAngle / 2
                tmpDistance = ChamferDistance / 2
                tmpDistance2 = tmpDistance / Math.Sin(convDegreeToRadian(tmpAngle2))
            Else
                tmpDistance2 = ChamferDistance
            End If
            ' Both cut points must fall on their legs; otherwise the drawing is left unchanged.
            ' The original point lists are cloned into the undo record before any edit. Polyline2
            ' is recorded only when it is a different object from Polyline1.
            If (tmpDistance2 <= segment1.Length) And (tmpDistance2 <= segment2.Length) Then
                chamferUndo = New CsUndoChamfer(Document)
                chamferUndo.Polyline1 = line1
                If line1 IsNot Nothing Then chamferUndo.OriginalPolylinePoints1 = line1.Points.Clone()
                If (line2 IsNot Nothing) And (line1 IsNot line2) Then
                    chamferUndo.Polyline2 = line2
                    chamferUndo.OriginalPolylinePoints2 = line2.Points.Clone()
                End If
                segment3 = New CsFilletChamferSegment
                ' The cut points lie tmpDistance2 from the corner along each leg. segment3 is the
                ' chamfer edge from the point on leg 1 to the point on leg 2.
                segment3.StartPoint = getPointPolar(segment1.StartPoint, tmpDistance2, segment1.Angle)
                segment3.EndPoint = getPointPolar(segment2.StartPoint, tmpDistance2, segment2.Angle)
                ' Interior vertex: the vertex is replaced by the two cut points. Inserting
                ' EndPoint first and then StartPoint at the same index leaves them in the order
                ' StartPoint, EndPoint, which matches segment1 running toward the earlier points.
                ' The chamfer becomes part of the polyline, so reversePoints records that no
                ' separate chamfer line is needed.
                If (line1 IsNot Nothing) And (line2 Is Nothing) Then
                    line1.Points.RemoveAt(index1)
                    line1.Points.Insert(index1, segment3.EndPoint)
                    line1.Points.Insert(index1, segment3.StartPoint)
                    line1.Update(CsUpdateType.Redraw)
                    reversePoints = True
                Else
                    If line1 Is line2 Then
                        ' End-to-end case on one polyline: only the two end points move onto the
                        ' cut points. The gap between them is closed afterwards by a separate
                        ' chamfer line.
                        If ((index1 = 0) Or (index1 = line1.Points.Count - 2)) And ((index2 = 0) Or (index2 = line2.Points.Count - 2)) And Math.Abs(index2 - index1) > 1 Then
                            If index1 = 0 Then
                                line1.Points(0) = segment3.StartPoint
                            Else
                                line1.Points(line1.Points.Count - 1) = segment3.StartPoint
                            End If
                            line1.Update(CsUpdateType.Redraw)
                            If index2 = 0 Then
                                line2.Points(0) = segment3.EndPoint
                            Else
                                line2.Points(line2.Points.Count - 1) = segment3.EndPoint
                            End If
                            line2.Update(CsUpdateType.Redraw)
                        Else
                            ' Adjacent segments: the shared vertex (the larger index) is replaced
                            ' by the two cut points, in the same order as in the interior-vertex
                            ' case.
                            If index1 < index2 Then
                                line1.Points.RemoveAt(index2)
                                line1.Points.Insert(index2, segment3.EndPoint)
                                line1.Points.Insert(index2, segment3.StartPoint)
                            Else
                                line1.Points.RemoveAt(index1)
                                line1.Points.Insert(index1, segment3.EndPoint)
                                line1.Points.Insert(index1, segment3.StartPoint)
                            End If
                            line1.Update(CsUpdateType.Redraw)
                            reversePoints = True
                        End If
                    Else
                        ' Different polylines: for a two-point line, the end nearer the
                        ' intersection moves; otherwise the end named by the segment index moves.
                        ' The chamfer line is added after both edits.
                        If line1.Points.Count = 2 Then
                            If getDistance(line1.Points(0), tmpPoint) < getDistance(line1.Points(line1.Points.Count - 1), tmpPoint) Then
                                line1.Points(0) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            Else
                                line1.Points(line1.Points.Count - 1) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            End If
                        Else
                            If index1 = 0 Then
                                line1.Points(0) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            Else
                                line1.Points(line1.Points.Count - 1) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            End If
                        End If
                        line1.Update(CsUpdateType.Redraw)
                        If line2.Points.Count = 2 Then
                            If getDistance(line2.Points(0), tmpPoint) < getDistance(line2.Points(line2.Points.Count - 1), tmpPoint) Then
                                line2.Points(0) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            Else
                                line2.Points(line2.Points.Count - 1) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            End If
                        Else
                            If index2 = 0 Then
                                line2.Points(0) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            Else
                                line2.Points(line2.Points.Count - 1) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            End If
                        End If
                        line2.Update(CsUpdateType.Redraw)
                    End If
                End If
            Else
                MsgBox("Unable to create chamfer: The chamfer distance is to large for the specified line segments.")
                Return Nothing
            End If
        Else
            MsgBox("Unable to create chamfer:  The line segments used to create the chamfer cannot be parallel.")
            Return Nothing
        End If
        ' When the chamfer was not merged into a polyline, a two-point polyline is added along
        ' segment3 and stored on the undo record. It copies layer, colour and thickness from
        ' line1. EndUndo closes the record after all edits.
        If segment3 IsNot Nothing Then
            If reversePoints = False Then
                Dim chamferLine As New CsPolyline(csApp.ActiveDocument)
                With chamferLine
                    .Layer = line1.Layer
                    .Color = line1.Color.Clone()
                    .LineThickness = line1.LineThickness.Clone()
                    .Points.Add(segment3.StartPoint)
                    .Points.Add(segment3.EndPoint)
                    addEntityToEntitiesCollection(chamferLine, csApp.ActiveDocument.Entities)
                    .Update(CsUpdateType.Redraw)
                End With
                chamferUndo.ChamferLine = chamferLine
            End If
            chamferUndo.EndUndo()
        End If
    End Function
    ''' <summary>
    ''' Uses the same leg selection and checks as processChamfer, but closes the corner with a
    ''' tangent arc. Where the corner lies inside a polyline, that polyline is split into two new
    ''' polylines around the arc instead of receiving extra vertices, and the original is deleted.
    ''' </summary>
    Private Function processFillet()
        Dim i As Integer
        Dim k As Integer
        Dim index1 As Integer
        Dim index2 As Integer
        Dim j As Double
        Dim l As Double
        Dim tmpPoint As Object
        Dim filletUndo As CsUndoFillet
        Dim tmpAngle As Double
        Dim tmpAngle2 As Double
        Dim tmpAngle3 As Double
        Dim tmpDistance As Double
        Dim tmpDistance2 As Double
        Dim filletDistance As Double
        Dim segment3 As CsFilletChamferSegment
        Dim line3 As CsPolyline
        Dim line4 As CsPolyline
        Dim filletArc As CsArc
        Dim tmpPoint1 As Point
        Dim tmpPoint2 As Point
        Dim tmpPoint3 As Point
        Dim d3 As Double
        Dim d4 As Double
        Dim d9 As Double

        ' Re-read from the settings on every call, converted from feet to drawing units.
        FilletRadius = convFeetToUnits(csApp.Settings.FilletRadius)
        ' The two legs are chosen by the same rules as in processChamfer: index1 and index2 are
        ' vertex indices in the single-pick case and segment indices otherwise.
        If (line1 IsNot Nothing) And (line2 Is Nothing) Then
            j = 999999
            For i = 0 To line1.Points.Count - 1
                l = getDistance(selPoint1, line1.Points(i))
                If l < j Then
                    index1 = i
                    j = l
                End If
            Next
            If (index1 = 0) Or (index1 = line1.Points.Count - 1) Then
                If Math.Abs(getDistance(selPoint1, line1.Points(0)) - getDistance(selPoint1, line1.Points(line1.Points.Count - 1))) <= (5 / Document.Scale) Then
                    index1 = 0
                    segment1.StartPoint = line1.Points(0)
                    segment1.EndPoint = line1.Points(1)
                    line2 = line1
                    index2 = line2.Points.Count - 2
                    segment2.StartPoint = line2.Points(line2.Points.Count - 1)
                    segment2.EndPoint = line2.Points(line2.Points.Count - 2)
                Else
                    MsgBox("Unable to fillet line:  The specified end does not meet another segment.")
                    Return Nothing
                End If
            Else
                segment1.StartPoint = line1.Points(index1)
                segment1.EndPoint = line1.Points(index1 - 1)
                segment2.StartPoint = line1.Points(index1)
                segment2.EndPoint = line1.Points(index1 + 1)
            End If
        Else
            j = 999999
            For i = 0 To line1.Points.Count - 2
                l = nearestPointDistance(selPoint1, line1.Points(i), line1.Points(i + 1))
                If l < j Then
                    index1 = i
                    j = l
                End If
            Next
            j = 9999
            For i = 0 To line2.Points.Count - 2
                l = nearestPointDistance(selPoint2, line2.Points(i), line2.Points(i + 1))
                If l < j Then
                    index2 = i
                    j = l
                End If
            Next
            If line1 Is line2 Then
                If index1 = index2 Then
                    MsgBox("Unable to fillet line:  The specified segments to fillet cannot be the same.")
                    Return Nothing
                ElseIf ((index1 = 0) Or (index1 = line1.Points.Count - 2)) And ((index2 = 0) Or (index2 = line2.Points.Count - 2)) And Math.Abs(index2 - index1) > 1 Then
                    If index1 = 0 Then
                        segment1.StartPoint = line1.Points(0)
                        segment1.EndPoint = line1.Points(1)
                    Else
                        segment1.StartPoint = line1.Points(line1.Points.Count - 1)
                        segment1.EndPoint = line1.Points(line1.Points.Count - 2)
                    End If
                    If index2 = 0 Then
                        segment2.StartPoint = line2.Points(0)
                        segment2.EndPoint = line2.Points(1)
                    Else
                        segment2.StartPoint = line2.Points(line2.Points.Count - 1)
                        segment2.EndPoint = line2.Points(line2.Points.Count - 2)
                    End If
                Else
                    If Math.Abs(index1 - index2) = 1 Then
                        If index1 < index2 Then
                            segment1.StartPoint = line1.Points(index2)
                            segment1.EndPoint = line1.Points(index2 - 1)
                            segment2.StartPoint = line2.Points(index2)
                            segment2.EndPoint = line2.Points(index2 + 1)
                        Else
                            segment1.StartPoint = line1.Points(index1)
                            segment1.EndPoint = line1.Points(index1 - 1)
                            segment2.StartPoint = line2.Points(index1)
                            segment2.EndPoint = line2.Points(index1 + 1)
                        End If
                    Else
                        MsgBox("Unable to fillet line:  The specified segments are not adjacent.")
                        Return Nothing
                    End If
                End If
            Else
                If ((index1 = 0) Or (index1 = line1.Points.Count - 2)) And ((index2 = 0) Or (index2 = line2.Points.Count - 2)) Then
                    If index1 = 0 Then
                        segment1.StartPoint = line1.Points(0)
                        segment1.EndPoint = line1.Points(1)
                    Else
                        segment1.StartPoint = line1.Points(line1.Points.Count - 1)
                        segment1.EndPoint = line1.Points(line1.Points.Count - 2)
                    End If
                    If index2 = 0 Then
                        segment2.StartPoint = line2.Points(0)
                        segment2.EndPoint = line2.Points(1)
                    Else
                        segment2.StartPoint = line2.Points(line2.Points.Count - 1)
                        segment2.EndPoint = line2.Points(line2.Points.Count - 2)
                    End If
                Else
                    MsgBox("Unable to create fillet:  Line endpoint segments must be specified if the fillet is being created from two different lines.")
                    Return Nothing
                End If
            End If
        End If
        tmpPoint = lineIntersectionPointExt(segment1.StartPoint, segment1.EndPoint, segment2.StartPoint, segment2.EndPoint)
        If tmpPoint IsNot Nothing Then
            If (line1 IsNot Nothing) And (line2 IsNot Nothing) Then
                If line1.Points.Count = 2 Then
                    If getDistance(segment1.EndPoint, tmpPoint) < getDistance(segment1.StartPoint, tmpPoint) Then
                        tmpPoint1 = New Point(segment1.StartPoint.X, segment1.StartPoint.Y)
                        tmpPoint3 = New Point(segment1.EndPoint.X, segment1.EndPoint.Y)
                        segment1.StartPoint = New Point(tmpPoint3.X, tmpPoint3.Y)
                        segment1.EndPoint = New Point(tmpPoint1.X, tmpPoint1.Y)
                    End If
                End If
                If line2.Points.Count = 2 Then
                    If getDistance(segment2.EndPoint, tmpPoint) < getDistance(segment2.StartPoint, tmpPoint) Then
                        tmpPoint1 = New Point(segment2.StartPoint.X, segment2.StartPoint.Y)
                        tmpPoint3 = New Point(segment2.EndPoint.X, segment2.EndPoint.Y)
                        segment2.StartPoint = New Point(tmpPoint3.X, tmpPoint3.Y)
                        segment2.EndPoint = New Point(tmpPoint1.X, tmpPoint1.Y)
                    End If
                End If
            End If
            segment1.StartPoint = New Point(tmpPoint.X, tmpPoint.Y)
            segment2.StartPoint = New Point(tmpPoint.X, tmpPoint.Y)
            ' Tangent geometry: with legs meeting at θ and radius R, the tangent points lie
            ' R/tan(θ/2) from the corner, and the arc center lies R/sin(θ/2) from it along the
            ' direction tmpAngle3. Example: θ = 90° and R = 2 give a tangent distance of 2 and a
            ' center distance of about 2.828. As θ shrinks, the tangent distance grows until the
            ' leg-length check rejects the fillet.
            tmpAngle = getSmallestAngleDifference(segment1.Angle, segment2.Angle)
            tmpAngle2 = tmpAngle / 2
            tmpAngle3 = getSmallestCenterAngle(segment1.Angle, segment2.Angle)
            tmpDistance = FilletRadius
            tmpDistance2 = tmpDistance / Math.Tan(convDegreeToRadian(tmpAngle2))
            filletDistance = tmpDistance / Math.Sin(convDegreeToRadian(tmpAngle2))
            ' The originals are cloned into the undo record before any edit. A second polyline is
            ' recorded only when it is a different object from the first.
            If (tmpDistance2 <= segment1.Length) And (tmpDistance2 <= segment2.Length) Then
                filletUndo = New CsUndoFillet(Document)
                If line1 IsNot Nothing Then
                    filletUndo.OriginalPolyline1 = line1
                    filletUndo.OriginalPolylinePoints1 = line1.Points.Clone()
                End If
                If (line2 IsNot Nothing) And (line1 IsNot line2) Then
                    filletUndo.OriginalPolyline2 = line2
                    filletUndo.OriginalPolylinePoints2 = line2.Points.Clone()
                End If
                segment3 = New CsFilletChamferSegment
                segment3.StartPoint = getPointPolar(segment1.StartPoint, tmpDistance2, segment1.Angle)
                segment3.EndPoint = getPointPolar(segment2.StartPoint, tmpDistance2, segment2.Angle)
                ' Interior vertex: line1 is split into line3 (the points before the vertex, ending
                ' at the first tangent point) and line4 (starting at the second tangent point,
                ' followed by the points after the vertex). The clones keep line1's properties
                ' with their points cleared, and line1 is then deleted. Example: points 0 to 4
                ' with the corner at 2 give line3 = 0, 1, T1 and line4 = T2, 3, 4.
                If (line1 IsNot Nothing) And (line2 Is Nothing) Then
                    line3 = line1.Clone(Document)
                    line4 = line1.Clone(Document)
                    line3.Points.Clear()
                    line4.Points.Clear()
                    For i = 0 To index1 - 1
                        line3.Points.Add(New Point(line1.Points(i).X, line1.Points(i).Y))
                    Next
                    line3.Points.Add(New Point(segment3.StartPoint.X, segment3.StartPoint.Y))
                    addEntityToEntitiesCollection(line3, Document.Entities)
                    line3.Update(CsUpdateType.Redraw)
                    line4.Points.Add(New Point(segment3.EndPoint.X, segment3.EndPoint.Y))
                    For i = index1 + 1 To line1.Points.Count - 1
                        line4.Points.Add(New Point(line1.Points(i).X, line1.Points(i).Y))
                    Next
                    addEntityToEntitiesCollection(line4, Document.Entities)
                    line4.Update(CsUpdateType.Redraw)
                    line1.Delete(False)
                    filletUndo.NewPolyline1 = line3
                    filletUndo.NewPolylinePoints1 = line3.Points.Clone()
                    filletUndo.NewPolyline2 = line4
                    filletUndo.NewPolylinePoints2 = line4.Points.Clone()
                Else
                    If line1 Is line2 Then
                        ' End-to-end case on one polyline: only the two end points move to the
                        ' tangent points, and the arc closes the gap. Only NewPolyline1 is
                        ' recorded, since both edits are on the same object.
                        If ((index1 = 0) Or (index1 = line1.Points.Count - 2)) And ((index2 = 0) Or (index2 = line2.Points.Count - 2)) And Math.Abs(index2 - index1) > 1 Then
                            If index1 = 0 Then
                                line1.Points(0) = segment3.StartPoint
                            Else
                                line1.Points(line1.Points.Count - 1) = segment3.StartPoint
                            End If
                            line1.Update(CsUpdateType.Redraw)
                            If index2 = 0 Then
                                line2.Points(0) = segment3.EndPoint
                            Else
                                line2.Points(line2.Points.Count - 1) = segment3.EndPoint
                            End If
                            line2.Update(CsUpdateType.Redraw)
                            filletUndo.NewPolyline1 = line1
                            filletUndo.NewPolylinePoints1 = line1.Points.Clone()
                            filletUndo.NewPolyline2 = Nothing
                        Else
                            ' Adjacent segments: the polyline is split at the shared vertex i, the
                            ' larger of the two indices, exactly as in the interior-vertex case.
                            line3 = line1.Clone(Document)
                            line4 = line1.Clone(Document)
                            line3.Points.Clear()
                            line4.Points.Clear()
                            If index1 < index2 Then
                                i = index2
                            Else
                                i = index1
                            End If
                            For k = 0 To i - 1
                                line3.Points.Add(New Point(line1.Points(k).X, line1.Points(k).Y))
                            Next
                            line3.Points.Add(New Point(segment3.StartPoint.X, segment3.StartPoint.Y))
                            addEntityToEntitiesCollection(line3, Document.Entities)
                            line3.Update(CsUpdateType.Redraw)
                            line4.Points.Add(New Point(segment3.EndPoint.X, segment3.EndPoint.Y))
                            For k = i + 1 To line1.Points.Count - 1
                                line4.Points.Add(New Point(line1.Points(k).X, line1.Points(k).Y))
                            Next
                            addEntityToEntitiesCollection(line4, Document.Entities)
                            line4.Update(CsUpdateType.Redraw)
                            line1.Delete(False)
                            filletUndo.NewPolyline1 = line3
                            filletUndo.NewPolylinePoints1 = line3.Points.Clone()
                            filletUndo.NewPolyline2 = line4
                            filletUndo.NewPolylinePoints2 = line4.Points.Clone()
                        End If
                    Else
                        ' Different polylines: for two-point lines, the end nearer the
                        ' intersection moves; otherwise the end named by the segment index moves.
                        ' Both resulting point lists go into the undo record.
                        If line1.Points.Count = 2 Then
                            If getDistance(line1.Points(0), tmpPoint) < getDistance(line1.Points(line1.Points.Count - 1), tmpPoint) Then
                                line1.Points(0) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            Else
                                line1.Points(line1.Points.Count - 1) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            End If
                        Else
                            If index1 = 0 Then
                                line1.Points(0) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            Else
                                line1.Points(line1.Points.Count - 1) = New Point(segment3.StartPoint.X, segment3.StartPoint.Y)
                            End If
                        End If
                        line1.Update(CsUpdateType.Redraw)
                        If line2.Points.Count = 2 Then
                            If getDistance(line2.Points(0), tmpPoint) < getDistance(line2.Points(line2.Points.Count - 1), tmpPoint) Then
                                line2.Points(0) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            Else
                                line2.Points(line2.Points.Count - 1) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            End If
                        Else
                            If index2 = 0 Then
                                line2.Points(0) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            Else
                                line2.Points(line2.Points.Count - 1) = New Point(segment3.EndPoint.X, segment3.EndPoint.Y)
                            End If
                        End If
                        line2.Update(CsUpdateType.Redraw)
                        filletUndo.NewPolyline1 = line1
                        filletUndo.NewPolylinePoints1 = line1.Points.Clone()
                        filletUndo.NewPolyline2 = line2
                        filletUndo.NewPolylinePoints2 = line2.Points.Clone()
                    End If
                End If
            Else
                MsgBox("Unable to create fillet: The fillet distance is to large for the specified line segments.")
                Return Nothing
            End If
        Else
            MsgBox("Unable to create fillet:  The line segments used to create the fillet cannot be parallel.")
            Return Nothing
        End If
        ' Arc: Point1 is the center, reached from the corner along tmpAngle3 at distance
        ' R/sin(θ/2). Point2 and Point3 are the two tangent points. The arc takes line1's layer,
        ' colour and thickness and is added to the active document's entities. The undo record is
        ' closed only after the arc is attached to it.
        If segment3 IsNot Nothing Then
            filletArc = New CsArc(Document)
            filletArc.Type = CsArcType.CenterPoint
            tmpPoint2 = getPointPolar(tmpPoint, filletDistance, tmpAngle3)
            filletArc.Point1 = tmpPoint2
            filletArc.Point1Set = True
            ' d9 is the direction from the center to the corner and d3 the direction to
            ' segment3.StartPoint. getAngleOrientation decides which tangent point becomes Point2:
            ' StartPoint when the result is Right, EndPoint otherwise.
            d9 = getAngle(tmpPoint2, tmpPoint)
            d3 = getAngle(tmpPoint2, segment3.StartPoint)
            d4 = getAngle(tmpPoint2, segment3.EndPoint)
            If getAngleOrientation(d9, d3) = CsAngleOrientation.Right Then
                filletArc.Point2 = segment3.StartPoint
                filletArc.Point3 = segment3.EndPoint
            Else
                filletArc.Point2 = segment3.EndPoint
                filletArc.Point3 = segment3.StartPoint
            End If
            filletArc.Point2Set = True
            filletArc.Point3Set = True
            filletArc.Layer = line1.Layer
            filletArc.Color = line1.Color.Clone()
            filletArc.LineThickness = line1.LineThickness.Clone()
            addEntityToEntitiesCollection(filletArc, csApp.ActiveDocument.Entities)
            filletArc.Update(CsUpdateType.Redraw)
            filletUndo.FilletArc = filletArc
            filletUndo.EndUndo()
        End If
    End Function
End Class
