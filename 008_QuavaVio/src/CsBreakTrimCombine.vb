' Turns CAD polylines and rectangles into other polylines by breaking, joining and trimming them.
' Breaking splits a multi-point polyline into one two-point polyline per segment, or turns a
' rectangle into a closed five-point polyline. Combining joins two polylines that meet at an end
' point. Both record an undo item: old entities go in before any change, new ones as they are
' built, then EndUndo is called. Door and window data on the lines is filtered or cloned to follow
' the new geometry. Trimming cuts polylines at segment crossings and records no undo item; it
' relies on the two private helpers, which locate a point along a polyline with a 0.001 tolerance.
Imports WW.Cad.Drawing
Imports WW.Math
Imports WW.Math.Geometry

Class CsBreakTrimCombine

    ''' <summary>
    ''' Splits the line into separate two-point polylines, one per segment, then deletes the
    ''' original. A line of two or fewer points is left as it is, and the undo item still ends with
    ''' only the old entity recorded.
    ''' </summary>
    Public Sub breakLine(ByRef line As CsPolyline)

        Dim cadDoc As CsDocument = line.Document

        Dim ctr As Integer
        Dim newLine As CsPolyline
        Dim newPoints As Windows.Media.PointCollection

        Dim isDoorWindowLine As Boolean
        Dim doorsWindows As CsDoorsWindows
        Dim doorWindow As CsDoorWindow
        Dim i As Integer
        Dim undoItem As New CsUndoBreakLine(line.Document)

        undoItem.OldEntities.Add(line)

        If line.DataObject IsNot Nothing Then
            If line.DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then
                isDoorWindowLine = True
            End If
        End If

        'put in skeleton lines for all the points
        If line.Points.Count > 2 Then

            ' With n points this runs n-1 times, so A-B-C-D gives A-B, B-C and C-D.
            For ctr = 0 To line.Points.Count - 2

                ' Each piece is cloned from the original so it keeps its style, layer and data
                ' object; only its points are replaced.
                newLine = line.Clone(cadDoc)
                newPoints = New Windows.Media.PointCollection
                newPoints.Add(line.Points(ctr))
                newPoints.Add(line.Points(ctr + 1))
                newLine.Points = newPoints
                addEntityToEntitiesCollection(newLine, cadDoc.Entities)

                If isDoorWindowLine = True Then
                    doorsWindows = newLine.DataObject
                    ' Walks the list backwards so that RemoveAt does not shift the entries still
                    ' to be visited.
                    For i = doorsWindows.DoorsWindows.Count - 1 To 0 Step -1
                        doorWindow = doorsWindows.DoorsWindows(i)
                        ' A door or window stays on this piece only if both its start and end are
                        ' within 0.01 of the piece's segment. One that spans two segments is
                        ' dropped from both pieces.
                        If nearestPointDistance(doorWindow.StartPoint, line.Points(ctr), line.Points(ctr + 1)) > 0.01 Or _
                        nearestPointDistance(doorWindow.EndPoint, line.Points(ctr), line.Points(ctr + 1)) > 0.01 Then
                            doorsWindows.DoorsWindows.RemoveAt(i)
                        End If
                    Next
                    ' An empty door and window list is cleared so the piece carries no data
                    ' object.
                    If doorsWindows.DoorsWindows.Count = 0 Then
                        newLine.DataObject = Nothing
                    End If
                End If

                undoItem.NewEntities.Add(newLine)
                newLine.Update(CsUpdateType.Redraw)
            Next
            ' The original is deleted only after every piece has been added and recorded for undo.
            line.Delete(False)
        End If
        undoItem.EndUndo()
    End Sub

    ''' <summary>
    ''' Replaces a rectangle with an equivalent closed polyline that copies its sheet, layer and
    ''' styling, and records the swap for undo.
    ''' </summary>
    Public Sub breakLine(ByRef rect As CsRectangle)

        Dim cadDoc As CsDocument = rect.Document
        Dim undoItem As New CsUndoBreakLine(rect.Document)

        undoItem.OldEntities.Add(rect)

        Dim rectPoly As New CsPolyline(rect.Document)
        With rectPoly
            .SheetNumber = rect.SheetNumber
            .Layer = rect.Layer
            .Color = rect.Color.Clone
            .LineStyle = rect.LineStyle
            .LineThickness = rect.LineThickness.Clone
            .Fill = rect.Fill.Clone
            ' Walks the corners clockwise from the top left and repeats TopLeft at the end, so the
            ' outline closes over four segments.
            .Points.Add(rect.TopLeft)
            .Points.Add(rect.TopRight)
            .Points.Add(rect.BottomRight)
            .Points.Add(rect.BottomLeft)
            .Points.Add(rect.TopLeft)
            addEntityToEntitiesCollection(rectPoly, cadDoc.Entities)
        End With

        ' The rectangle is deleted only after the polyline is already in the document.
        rect.Delete(False)

        undoItem.NewEntities.Add(rectPoly)
        rectPoly.Update(CsUpdateType.Redraw)
        undoItem.EndUndo()

    End Sub

    ''' <summary>
    ''' Joins two polylines into a new one if an end of one lies within 0.001 of an end of the
    ''' other. Both originals are deleted, and a message is shown instead if no ends match. The new
    ''' line is a clone of pLine1, so it takes pLine1's styling.
    ''' </summary>
    Public Function combinePolylines(ByRef pLine1 As CsPolyline, ByRef pLine2 As CsPolyline)
        Dim pLine3 As CsPolyline
        Dim newPoints As New Windows.Media.PointCollection
        Dim found As Boolean
        Dim i As Integer
        Dim dw As CsDoorsWindows
        Dim doorsWindows As CsDoorsWindows
        Dim doorWindow As CsDoorWindow
        Dim newDoorWindow As CsDoorWindow

        ' The four end pairings are tested in order and the first match wins. Each one orders the
        ' points so the shared point comes once and sits in the middle. Starts meet: A-B-C with
        ' A-D-E gives C-B-A-D-E.
        If getDistance(pLine1.Points(0), pLine2.Points(0)) <= 0.001 Then
            For i = pLine1.Points.Count - 1 To 1 Step -1
                newPoints.Add(pLine1.Points(i))
            Next
            newPoints.Add(pLine1.Points(0))
            For i = 1 To pLine2.Points.Count - 1
                newPoints.Add(pLine2.Points(i))
            Next
            found = True
        ElseIf getDistance(pLine1.Points(0), pLine2.Points(pLine2.Points.Count - 1)) <= 0.001 Then
            For i = pLine1.Points.Count - 1 To 1 Step -1
                newPoints.Add(pLine1.Points(i))
            Next
            newPoints.Add(pLine1.Points(0))
            For i = pLine2.Points.Count - 2 To 0 Step -1
                newPoints.Add(pLine2.Points(i))
            Next
            found = True
        ElseIf getDistance(pLine1.Points(pLine1.Points.Count - 1), pLine2.Points(0)) <= 0.001 Then
            For i = 0 To pLine1.Points.Count - 1
                newPoints.Add(pLine1.Points(i))
            Next
            For i = 1 To pLine2.Points.Count - 1
                newPoints.Add(pLine2.Points(i))
            Next
            found = True
        ElseIf getDistance(pLine1.Points(pLine1.Points.Count - 1), pLine2.Points(pLine2.Points.Count - 1)) <= 0.001 Then
            For i = 0 To pLine1.Points.Count - 1
                newPoints.Add(pLine1.Points(i))
            Next
            For i = pLine2.Points.Count - 2 To 0 Step -1
                newPoints.Add(pLine2.Points(i))
            Next
            found = True
        End If

        If found = True Then
            pLine3 = pLine1.Clone(pLine1.Document)
            pLine3.Points = newPoints

            'combine door windows if necessary
            If pLine1.DataObject IsNot Nothing Then
                ' The combined line gets a new door and window container holding clones of
                ' pLine1's entries, each re-parented to that container.
                If pLine1.DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then
                    doorsWindows = pLine1.DataObject
                    dw = New CsDoorsWindows
                    dw.ParentEntity = pLine3
                    pLine3.DataObject = dw
                    For Each doorWindow In doorsWindows.DoorsWindows
                        newDoorWindow = doorWindow.Clone
                        newDoorWindow.Parent = dw
                        dw.DoorsWindows.Add(newDoorWindow)
                    Next
                End If
            End If
            If pLine2.DataObject IsNot Nothing Then
                If pLine2.DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then
                    doorsWindows = pLine2.DataObject
                    ' dw is still Nothing here only if pLine1 had no door or window data, so both
                    ' lines' entries end up in one shared container.
                    If dw Is Nothing Then
                        dw = New CsDoorsWindows
                        dw.ParentEntity = pLine3
                        pLine3.DataObject = dw
                    End If
                    For Each doorWindow In doorsWindows.DoorsWindows
                        newDoorWindow = doorWindow.Clone
                        newDoorWindow.Parent = dw
                        dw.DoorsWindows.Add(newDoorWindow)
                    Next
                End If
            End If
            ' The new line is added straight to the document's entity list after both originals
            ' are deleted.
            pLine1.Delete(False)
            pLine2.Delete(False)
            pLine3.Document.Entities.Add(pLine3)
            pLine3.Update(CsUpdateType.Redraw)

            ' The undo item is created only after a successful join, keeping references to both
            ' deleted lines and the new one.
            Dim undoItem As New CsUndoCombine(pLine1.Document)
            undoItem.OldPolyline1 = pLine1
            undoItem.OldPolyline2 = pLine2
            undoItem.NewPolyline = pLine3
            undoItem.EndUndo()

        Else
            MsgBox("Invalid line selected for combining.  Two lines must be selected that share a common end point.")
        End If

    End Function

    Public Shared Sub trimEntity(ByVal trimPoint As Windows.Point, ByRef trimEntity As CsEntity)

        Dim cadDoc As CsDocument = trimEntity.Document
        Dim ent As CsEntity
        For Each ent In trimEntity.Document.Entities
            If ent.SheetNumber = cadDoc.ActiveSheetNumber Or
      cadDoc.Sheets(ent.SheetNumber).IsMasterSheet = True And
      cadDoc.Sheets(cadDoc.ActiveSheetNumber).ShowMasterSheet = True And
      cadDoc.Layers(ent.Layer).Visible = True Then
                If trimEntity.Bounds.Contains(ent.Bounds) Or ent.Bounds.Contains(trimEntity.Bounds) Or ent.Bounds.IntersectsWith(trimEntity.Bounds) = True Then

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sends the trim to the self-trim routine when both arguments are the same entity, judged by
    ''' Handle, and to the two-line routine otherwise.
    ''' </summary>
    Public Function trimPolylines(ByVal point1 As Windows.Point, ByVal point2 As Windows.Point, ByRef pLine1 As CsPolyline, ByRef pLine2 As CsPolyline)

        If pLine1.Handle = pLine2.Handle Then
            trimSinglePolyline(point1, point2, pLine1)
        Else
            trimTwoLines(point1, point2, pLine1, pLine2)
        End If

    End Function

    ''' <summary>
    ''' Trims a polyline that crosses itself, cutting the part before the crossing nearest its start
    ''' and the part after the crossing nearest its end. With one crossing X, the result is the
    ''' closed loop from X back to X.
    ''' </summary>
    Public Function trimSinglePolyline(ByVal point1 As Windows.Point, ByVal point2 As Windows.Point, ByRef line As CsPolyline)

        Dim segIntPoint
        Dim pointOnLine As Windows.Point
        Dim pointDist As Double
        Dim trimPoint As Windows.Point
        Dim standardDist As Double
        Dim intersectionPoints As New Microsoft.VisualBasic.Collection
        Dim p1, p2, p3, p4 As Integer
        Dim newPoints As Windows.Media.PointCollection
        For p1 = 0 To line.Points.Count - 2
            For p2 = 0 To line.Points.Count - 2
                ' Every pair of different segments is tested, so each pair is met twice, as (p1,
                ' p2) and (p2, p1).
                If p1 <> p2 Then
                    segIntPoint = lineIntersectionPoint(line.Points(p1), line.Points(p1 + 1), line.Points(p2), line.Points(p2 + 1))
                    If Not segIntPoint Is Nothing Then
                        Dim intPoint As Windows.Point = segIntPoint
                        ' The key always puts the lower index first, so a second match on the same
                        ' pair raises a duplicate-key error. The empty Catch swallows that error,
                        ' and each pair is stored once.
                        If p1 < p2 Then
                            Try
                                intersectionPoints.Add(intPoint, p1 & "-" & p2)
                            Catch ex As Exception

                            End Try
                        Else
                            Try
                                intersectionPoints.Add(intPoint, p2 & "-" & p1)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            Next
        Next

        If intersectionPoints.Count > 0 Then
            Dim point As Windows.Point
            ' Collection is 1-based, so item 1 is the first crossing found and serves as the
            ' default trim point. 999999 is the starting minimum.
            trimPoint = intersectionPoints(1)
            standardDist = 999999
            For Each point In intersectionPoints
                pointDist = pointOnPolylineDistance(point, line, False)
                If pointDist < standardDist Then
                    trimPoint = point
                    standardDist = pointDist
                End If
            Next

            ' The forward search gives the lower index of the first segment containing the trim
            ' point. The new points start at the trim point and continue with the points after
            ' that segment.
            p1 = pointOnPolylineIndex(trimPoint, line, False)
            newPoints = New Windows.Media.PointCollection
            newPoints.Add(trimPoint)
            For p2 = p1 + 1 To line.Points.Count - 1
                newPoints.Add(line.Points(p2))
            Next
            line.Points = newPoints

            ' The crossings are searched again on the already shortened line, this time by
            ' distance from its end.
            trimPoint = intersectionPoints(1)
            standardDist = 999999
            For Each point In intersectionPoints
                pointDist = pointOnPolylineDistance(point, line, True)
                If pointDist < standardDist Then
                    trimPoint = point
                    standardDist = pointDist
                End If
            Next

            ' The backward search gives the higher index of the last segment containing the point,
            ' so points 0 to p1-1 come before the trim point. The new first segment also touches
            ' the trim point, but the backward search reaches the later segment first.
            p1 = pointOnPolylineIndex(trimPoint, line, True)
            newPoints = New Windows.Media.PointCollection
            For p2 = 0 To p1 - 1
                newPoints.Add(line.Points(p2))
            Next
            newPoints.Add(trimPoint)
            line.Points = newPoints
            line.Update(CsUpdateType.Redraw)

        Else
            MsgBox("The line cannot be trimmed.  It does not intersect itself at any points.")
        End If


    End Function

    ''' <summary>
    ''' Trims two polylines back to one shared crossing point. Each line loses whichever part of it
    ''' lies on the shorter side of that point.
    ''' </summary>
    Public Function trimTwoLines(ByVal point1 As Windows.Point, ByVal point2 As Windows.Point, ByRef pLine1 As CsPolyline, ByRef pLine2 As CsPolyline)

        Dim segIntPoint
        Dim pointOnLine As Windows.Point
        Dim pointDist As Double
        Dim trimPoint As Windows.Point
        Dim standardDist As Double
        Dim intersectionPoints As New Microsoft.VisualBasic.Collection
        Dim p1, p2, p3, p4 As Integer
        Dim newPoints As Windows.Media.PointCollection
        ' Every segment of pLine1 is tested against every segment of pLine2, and every crossing
        ' found is kept, without keys.
        For p1 = 0 To pLine1.Points.Count - 2
            For p2 = 0 To pLine2.Points.Count - 2
                segIntPoint = lineIntersectionPoint(pLine1.Points(p1), pLine1.Points(p1 + 1), pLine2.Points(p2), pLine2.Points(p2 + 1))
                If Not segIntPoint Is Nothing Then
                    Dim intPoint As Windows.Point = segIntPoint
                    intersectionPoints.Add(intPoint)
                End If
            Next
        Next

        If intersectionPoints.Count > 0 Then
            Dim point As Windows.Point
            trimPoint = intersectionPoints(1)
            standardDist = 999999
            ' The crossing chosen is the one closest, along the line, to either end of pLine1. Its
            ' distance to pLine2's ends plays no part in the choice.
            For Each point In intersectionPoints
                pointDist = pointOnPolylineDistance(point, pLine1, False)
                If pointDist < standardDist Then
                    trimPoint = point
                    standardDist = pointDist
                End If
                pointDist = pointOnPolylineDistance(point, pLine1, True)
                If pointDist < standardDist Then
                    trimPoint = point
                    standardDist = pointDist
                End If
            Next

            Dim trimDist1 As Double
            Dim trimDist2 As Double
            Dim trimIndex As Integer

            trimDist1 = pointOnPolylineDistance(trimPoint, pLine1, False)
            trimDist2 = pointOnPolylineDistance(trimPoint, pLine1, True)
            trimIndex = pointOnPolylineIndex(trimPoint, pLine1, False)
            newPoints = New Windows.Media.PointCollection

            ' If the crossing is nearer the start, everything before it is dropped; otherwise,
            ' ties included, everything after it goes. Example: pLine1 from (0,0) to (10,0)
            ' crossing at (8,0) gives 8 from the start and 2 from the end, leaving (0,0)-(8,0).
            If trimDist1 < trimDist2 Then
                newPoints.Add(trimPoint)
                For p1 = trimIndex + 1 To pLine1.Points.Count - 1
                    newPoints.Add(pLine1.Points(p1))
                Next
                pLine1.Points = newPoints
            Else
                ' trimIndex is the start point of the segment holding the crossing, so points 0 to
                ' trimIndex are kept and the crossing follows them.
                For p1 = 0 To trimIndex
                    newPoints.Add(pLine1.Points(p1))
                Next
                newPoints.Add(trimPoint)
                pLine1.Points = newPoints
            End If

            pLine1.Update(CsUpdateType.Redraw)

            ' pLine2 is cut at the same crossing, with its side chosen by its own distances from
            ' start and end.
            trimDist1 = pointOnPolylineDistance(trimPoint, pLine2, False)
            trimDist2 = pointOnPolylineDistance(trimPoint, pLine2, True)
            trimIndex = pointOnPolylineIndex(trimPoint, pLine2, False)
            newPoints = New Windows.Media.PointCollection

            If trimDist1 < trimDist2 Then
                newPoints.Add(trimPoint)
                For p1 = trimIndex + 1 To pLine2.Points.Count - 1
                    newPoints.Add(pLine2.Points(p1))
                Next
                pLine2.Points = newPoints
            Else
                For p1 = 0 To trimIndex
                    newPoints.Add(pLine2.Points(p1))
                Next
                newPoints.Add(trimPoint)
                pLine2.Points = newPoints
            End If

            pLine2.Update(CsUpdateType.Redraw)

        Else

            MsgBox("The trim command requires two intersecting lines to operate.")

        End If
    End Function

    ''' <summary>
    ''' Returns how far along the polyline a point lies, measured from the start or from the end.
    ''' Full segment lengths are summed until the first segment within 0.001 of the point, then the
    ''' partial length on that segment is added. Example: three 5-unit segments with the point 2
    ''' units into the second give 7 from the start and 15-7=8 from the end.
    ''' </summary>
    Private Function pointOnPolylineDistance(ByVal pPoint As Windows.Point, ByRef pline As CsPolyline, ByVal fromEndPoint As Boolean) As Double
        Dim ctr As Integer
        Dim lineDist As Double
        Dim distToPoint As Double
        Dim nearestPoint As Windows.Point
        Dim fromStartPoint As Double = 0
        Dim totalLength As Double = 0

        Dim pointFound As Boolean = False
        Dim segNearPoint
        Dim segNearPointDist As Double

        For ctr = 0 To pline.Points.Count - 2

            ' Once the point is found, the running distance stops growing, but totalLength still
            ' sums every segment for the from-end result.
            If pointFound = False Then
                segNearPoint = nearestPointOnSegment(pPoint, pline.Points(ctr), pline.Points(ctr + 1))
                If Not segNearPoint Is Nothing Then
                    segNearPointDist = nearestPointDistance(pPoint, pline.Points(ctr), pline.Points(ctr + 1))
                    If segNearPointDist < 0.001 Then
                        nearestPoint = segNearPoint
                        fromStartPoint = fromStartPoint + getDistance(pline.Points(ctr), nearestPoint)
                        pointFound = True
                    Else
                        fromStartPoint = fromStartPoint + getDistance(pline.Points(ctr), pline.Points(ctr + 1))
                    End If
                Else
                    fromStartPoint = fromStartPoint + getDistance(pline.Points(ctr), pline.Points(ctr + 1))
                End If
            End If

            totalLength = totalLength + getDistance(pline.Points(ctr), pline.Points(ctr + 1))
        Next

        ' If no segment holds the point, the from-start result is the full length and the from-end
        ' result is 0.
        If fromEndPoint = True Then
            fromStartPoint = totalLength - fromStartPoint
        End If

        Return fromStartPoint

    End Function

    ''' <summary>
    ''' Returns which segment holds the point, within 0.001. Searching forward gives the lower point
    ''' index of the first matching segment; searching backward gives the higher index of the last.
    ''' For a point between points 2 and 3 these are 2 and 3. The result is 0 if no segment matches.
    ''' </summary>
    Private Function pointOnPolylineIndex(ByVal pPoint As Windows.Point, ByRef pline As CsPolyline, ByVal fromEndPoint As Boolean) As Integer
        Dim ctr As Integer
        Dim lineDist As Double
        Dim distToPoint As Double
        Dim nearestPoint As Windows.Point
        Dim fromStartPoint As Double = 0
        Dim totalLength As Double = 0
        Dim nearestIndex As Integer
        Dim segNearPoint
        Dim segNearPointDist As Double

        If fromEndPoint = False Then
            For ctr = 0 To pline.Points.Count - 2
                segNearPoint = nearestPointOnSegment(pPoint, pline.Points(ctr), pline.Points(ctr + 1))
                If Not segNearPoint Is Nothing Then
                    segNearPointDist = nearestPointDistance(pPoint, pline.Points(ctr), pline.Points(ctr + 1))
                    If segNearPointDist < 0.001 Then
                        nearestIndex = ctr
                        Exit For
                    End If
                End If
            Next
        Else
            For ctr = pline.Points.Count - 1 To 1 Step -1
                segNearPoint = nearestPointOnSegment(pPoint, pline.Points(ctr), pline.Points(ctr - 1))
                If Not segNearPoint Is Nothing Then
                    segNearPointDist = nearestPointDistance(pPoint, pline.Points(ctr), pline.Points(ctr - 1))
                    If segNearPointDist < 0.001 Then
                        nearestIndex = ctr
                        Exit For
                    End If
                End If
            Next
        End If

        Return nearestIndex

    End Function

End Class
