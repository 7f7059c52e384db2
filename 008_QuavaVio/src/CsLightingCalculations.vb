''' <summary>
''' Runs a low-voltage lighting calculation over the lighting wire, transformers and fixtures on the
''' active sheet of the active drawing. Calculate drives the sequence. After the setup dialog, it
''' can load candidate wire sizes from the database and gathers the sheet's entities into the
''' class-level collections. It then splits wire wherever a transformer or fixture symbol, or
''' another wire, meets it away from its ends, and groups wire and fixtures under each transformer
''' by chaining wire ends that lie within the connection distance. Each transformer computes its own
''' results, and the collections are handed to the results viewer. The split routines replace
''' entities in the document and in allWire as they go, so each restarts its scan after every split
''' and stops only after a pass with no split.
''' </summary>
Public Class CsLightingCalculations

    ''' <summary>
    ''' Set from the active document in Calculate before setLighting runs, because setLighting
    ''' filters by this document's active sheet number; the split routines also clone new wire
    ''' entities into it.
    ''' </summary>
    Dim doc As CsDocument
    ''' <summary>
    ''' Lighting wire on the active sheet, keyed by entity handle. The split routines remove a split
    ''' wire and add its two pieces under their new handles, so the contents change during a run.
    ''' </summary>
    Dim allWire As New Collection
    Dim allTransformers As New Collection
    ''' <summary>
    ''' wireSizes is filled only by setWireUsedForSizing and is never reset in Calculate. When
    ''' sizing is switched off, the list left by an earlier run, or the initial empty one, is what
    ''' each transformer receives.
    ''' </summary>
    Dim allFixtures, wireSizes As New Collection
    Dim cancelEvents As Boolean


    ''' <summary>
    ''' Returns True once the viewer is opened. The early exits, when the dialog is not confirmed or
    ''' there is no transformer, leave the default False. The distance read here is the tolerance
    ''' for every end-point match in the grouping below.
    ''' </summary>
    Function Calculate() As Boolean
        Dim tempConnectDistance As Double = GetWireConnectionDistance()
        Dim calculationSetup As New CsLightingCalculationSetup()
        If calculationSetup.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Function

        ' Wire sizes are loaded only when the application setting asks for wire sizing.
        If csApp.Settings.LightingCalcSizeWire Then setWireUsedForSizing()

        ' Must precede setLighting, which reads this document's active sheet number.
        doc = csApp.ActiveDocument

        allWire = New Collection
        allTransformers = New Collection
        allFixtures = New Collection

        If setLighting() = False Then Exit Function
        If allTransformers.Count = 0 Then
            MsgBox("There must be at least one transformer on the drawing for lighting calculations.", , "Transformers")
            Exit Function
        End If

        ' Any exception from splitting is swallowed, so the calculation carries on with whatever
        ' pieces were produced before the failure.
        Try
            breakWireAtSymbols()
        Catch ex As Exception

        End Try

        ' Flags wires with an end within the connection distance of a transformer insertion point.
        ' The reset loop below clears this flag on every wire before the per-transformer pass sets
        ' it again.
        For Each wire As CsWire In allWire
            For Each transformer As CsTransformer In allTransformers
                If getDistance(wire.StartPoint, transformer.SymbolReference.InsertionPoint) <= tempConnectDistance Or getDistance(wire.EndPoint, transformer.SymbolReference.InsertionPoint) <= tempConnectDistance Then
                    wire.IsConnectedToTransformer = True
                End If
            Next
        Next

        ' Runs after the symbol split, so crossings are found on the pieces produced there;
        ' failures are swallowed as above.
        Try
            breakWireAtIntersections()
        Catch ex As Exception

        End Try

        ' Node points are synced only now because splitting gives wires new end points.
        For Each transformer As CsTransformer In allTransformers
            transformer.Node.Point = transformer.SymbolReference.InsertionPoint
        Next

        ' Clears every claim so each wire and fixture can be taken again. A wire or fixture
        ' claimed by one transformer is skipped by every later one, so collection order decides
        ' which transformer gets a shared run.
        For Each wire As CsWire In allWire
            wire.StartNode.Point = wire.StartPoint
            wire.EndNode.Point = wire.EndPoint
            wire.Assigned = False
            wire.IsConnectedToTransformer = False
        Next

        For Each fixture As CsFixture In allFixtures
            fixture.Node.Point = fixture.SymbolReference.InsertionPoint
            fixture.ParentWire.Clear()
            fixture.Assigned = False
        Next

        ' Per transformer, three steps follow: wires touching the transformer directly, then wires
        ' chained to those, then fixtures at the ends of any of them.
        For Each transformer As CsTransformer In allTransformers
            transformer.Nodes.Clear()
            transformer.ConnectingWire.Clear()
            transformer.Fixtures.Clear()
            transformer.Warnings = ""
            transformer.FailureMessage = ""
            For Each wire As CsWire In allWire
                If wire.Assigned = False Then
                    ' A wire joins directly when either of its ends lies within the connection
                    ' distance of the transformer's node.
                    If getDistance(wire.StartNode.Point, transformer.Node.Point) <= tempConnectDistance Or getDistance(wire.EndNode.Point, transformer.Node.Point) <= tempConnectDistance Then
                        wire.Assigned = True
                        wire.IsConnectedToTransformer = True
                        transformer.ConnectingWire.Add(wire, wire.ParentEntity.Handle)
                    End If
                End If
            Next

            ' Flood fill that repeats until a full pass adds nothing. Example: W1 runs from the
            ' transformer to P, W2 from P to Q, and W3 from Q to R. A pass adds W2 because its end
            ' is near W1's end P. W3 joins in the same pass if it is enumerated after W2,
            ' otherwise in the next pass, and a final pass with no additions ends the loop.
            Dim doneAssigning As Boolean = False
            While doneAssigning = False
                doneAssigning = True
                For Each wire As CsWire In allWire
                    If wire.Assigned = False Then
                        For Each coll As CsWire In transformer.ConnectingWire
                            ' Only end points are compared, so a wire that meets a connected wire
                            ' mid-segment joins only if the earlier splitting put a vertex there.
                            If getDistance(wire.StartPoint, coll.StartPoint) <= tempConnectDistance Or getDistance(wire.StartPoint, coll.EndPoint) <= tempConnectDistance Or getDistance(wire.EndPoint, coll.StartPoint) <= tempConnectDistance Or getDistance(wire.EndPoint, coll.EndPoint) <= tempConnectDistance Then
                                wire.Assigned = True
                                transformer.ConnectingWire.Add(wire, wire.Handle)
                                doneAssigning = False
                                ' Scanning stops as soon as the wire is matched, since it has just
                                ' been added to the collection being enumerated.
                                Exit For
                            End If
                        Next
                    End If
                Next
            End While

            For Each fixture As CsFixture In allFixtures
                If fixture.Assigned = False Then
                    For Each wire As CsWire In transformer.ConnectingWire
                        ' Fixtures are matched against wire ends only, and breakWireAtSymbols is
                        ' what makes a wire end at each fixture it passes close to.
                        If getDistance(fixture.Point, wire.StartPoint) <= tempConnectDistance Or getDistance(fixture.Point, wire.EndPoint) <= tempConnectDistance Then
                            fixture.Assigned = True
                            transformer.Fixtures.Add(fixture, fixture.SymbolReference.Handle)
                            Exit For
                        End If
                    Next
                End If
            Next

        Next

        For Each transformer As CsTransformer In allTransformers
            ' A failing transformer calculation is recorded in its FailureMessage so the others
            ' still run. Every transformer is passed to the viewer either way.
            Try
                transformer.Calculate(wireSizes)
            Catch ex As Exception
                transformer.FailureMessage = ex.Message
            End Try
            transformer.Warnings = transformer.Warnings
        Next


        ' An open or hidden viewer of an earlier run is closed, or OpenForm would show it instead.
        If LightingCalculationViewer IsNot Nothing Then LightingCalculationViewer.Close()
        LightingCalculationViewer = New CsLightingCalculationViewer
        ' If setting Transformers throws, a fresh viewer is created and the assignment is retried
        ' once without a guard, so a second failure leaves Calculate with the exception.
        Try
            LightingCalculationViewer.Transformers = allTransformers
        Catch ex As Exception
            LightingCalculationViewer = New CsLightingCalculationViewer
            LightingCalculationViewer.Transformers = allTransformers
        End Try

        ' The viewer receives the split wire set, not the polylines first collected from the
        ' sheet.
        LightingCalculationViewer.AllWire = allWire
        LightingCalculationViewer.AllFixtures = allFixtures
        OpenForm(LightingCalculationViewer)
        CloseProgress()
        Return True
    End Function

    Private Sub sizeWire()
        For Each transformer As CsTransformer In allTransformers

        Next
    End Sub

    ''' <summary>
    ''' Rebuilds wireSizes from the Wire table, keeping only rows marked for voltage-drop
    ''' calculations.
    ''' </summary>
    Private Sub setWireUsedForSizing()
        wireSizes.Clear()
        Dim wireSizeRecord As New ADODB.Recordset
        Dim wireSql As String

        ' Ordered from highest resistance to lowest, so wireSizes holds the candidate sizes in
        ' that order for each transformer's calculation.
        wireSql = "SELECT Key FROM Wire WHERE UseInVoltageDropCalculations = True ORDER BY Resistance DESC"

        ' A forward-only, read-only cursor is enough because the rows are read once, in order.
        wireSizeRecord.Open(wireSql, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While wireSizeRecord.EOF = False
            Dim currentWire As New CsWire
            currentWire.Type = CsWireType.Lighting

            ' Only keys whose record loads are added. Entries are keyed by their own Key, so a
            ' repeated key would make Collection.Add throw.
            If currentWire.LoadRecord(wireSizeRecord.Fields("Key").Value) Then
                wireSizes.Add(currentWire, currentWire.Key)
            End If

            wireSizeRecord.MoveNext()
        Loop
        wireSizeRecord.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the three collections from the document's entities, keyed by entity handle. It
    ''' returns True on every path that does not throw.
    ''' </summary>
    Private Function setLighting() As Boolean

        allFixtures = New Collection
        allTransformers = New Collection
        allWire = New Collection

        With csApp.ActiveDocument

            For Each ent In .Entities
                ' The loop walks every entity in the document, but only those on doc's active
                ' sheet that carry a data object are kept.
                If ent.SheetNumber = doc.ActiveSheetNumber And ent.DataObject IsNot Nothing Then
                    Select Case ent.EntityType
                        Case "CsSymbolReference"
                            ' Symbol references with any other object type are ignored.
                            Select Case ent.DataObject.ObjectType
                                Case CsDataObjectType.CsFixture
                                    allFixtures.Add(ent.DataObject, ent.Handle)
                                Case CsDataObjectType.CsTransformer
                                    allTransformers.Add(ent.DataObject, ent.Handle)
                            End Select
                        ' Polyline and arc wires alike are kept only when their wire type is
                        ' Lighting; other wire types are left out of the calculation.
                        Case "CsPolyline"
                            If ent.DataObject.ObjectType = CsDataObjectType.CsWire Then
                                Dim currentWire As CsWire = ent.DataObject
                                If currentWire.Type = CsWireType.Lighting Then allWire.Add(currentWire, ent.Handle)
                            End If
                        Case "CsArc"
                            If ent.DataObject.ObjectType = CsDataObjectType.CsWire Then
                                Dim currentWire As CsWire = ent.DataObject
                                If currentWire.Type = CsWireType.Lighting Then allWire.Add(currentWire, ent.Handle)
                            End If

                    End Select
                End If
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Cuts each wire so that every transformer or fixture symbol lying within the connection
    ''' distance of a wire ends up at a wire end, which is what the end-point grouping in Calculate
    ''' relies on.
    ''' </summary>
    Private Sub breakWireAtSymbols()
        Dim breakPoints As New Collection
        For Each currentTransformer As CsTransformer In allTransformers
            breakPoints.Add(currentTransformer.SymbolReference)
        Next
        For Each currentFixture As CsFixture In allFixtures
            breakPoints.Add(currentFixture.SymbolReference)
        Next


        ' Full scans repeat until one pass makes no split. Each split changes allWire, so the
        ' nested For Each loops are left at once and the scan starts over on the new collection.
        Dim doneWithEverythingYet As Boolean = False
        While doneWithEverythingYet = False
            Dim wireWasBrokenInLoop As Boolean = False

            For Each currentWire As CsWire In allWire
                ' Wire hops are never cut or tested against devices.
                If currentWire.IsWireHop = False Then
                    Dim wirePLine As CsPolyline = currentWire.ParentEntity
                    For Each device As CsSymbolReference In breakPoints
                        ' Walks the wire segment by segment, from vertex y to vertex y + 1, for y
                        ' = 0 to Points.Count - 2.
                        For y As Integer = 0 To currentWire.Points.Count - 2
                            Dim tempDistance As Double = nearestPointDistance(device.InsertionPoint, currentWire.Points(y), currentWire.Points(y + 1))
                            Dim nearestPoint As Object
                            ' A device counts only when it is within the connection distance of
                            ' this segment; the three cases below decide where to cut.
                            If tempDistance <= GetWireConnectionDistance() Then
                                nearestPoint = nearestPointToSegment(device.InsertionPoint, currentWire.Points(y), currentWire.Points(y + 1))
                                ' Near vertex y. When y is 0 the device already sits at the wire's
                                ' start, so nothing is cut and the next segment is checked.
                                If getDistance(currentWire.Points(y), device.InsertionPoint) <= GetWireConnectionDistance() Then
                                    If y > 0 Then
                                        ' Cuts at vertex y: part one keeps vertices 0..y and part
                                        ' two keeps y..end, so both pieces share that vertex.
                                        Dim wirePart1 As CsPolyline = wirePLine.Clone(doc)
                                        Dim wirePart2 As CsPolyline = wirePLine.Clone(doc)

                                        wirePart1.Points.Clear()
                                        For point As Integer = 0 To y
                                            wirePart1.Points.Add(wirePLine.Points(point))
                                        Next

                                        wirePart2.Points.Clear()
                                        For point As Integer = y To wirePLine.Points.Count - 1
                                            wirePart2.Points.Add(wirePLine.Points(point))
                                        Next

                                        wirePart1.Update(CsUpdateType.Redraw)
                                        wirePart2.Update(CsUpdateType.Redraw)

                                        addEntityToEntitiesCollection(wirePart1, doc.Entities)
                                        addEntityToEntitiesCollection(wirePart2, doc.Entities)

                                        allWire.Add(wirePart1.DataObject, wirePart1.Handle)
                                        allWire.Add(wirePart2.DataObject, wirePart2.Handle)

                                        allWire.Remove(wirePLine.Handle)

                                        wirePLine.Delete(False)

                                        wireWasBrokenInLoop = True
                                        Exit For
                                    End If
                                    'See if it is in the middle
                                ElseIf getDistance(currentWire.Points(y + 1), device.InsertionPoint) <= GetWireConnectionDistance() Then
                                    ' Cuts at vertex y + 1 unless it is the wire's last vertex.
                                    ' Example: points A, B, C with a device near B. Segment 0 is
                                    ' not near A but is near B, and 0 < 3 - 2, so the wire becomes
                                    ' A-B and B-C. On the next pass B is an end of both pieces, so
                                    ' neither is cut again.
                                    If y < currentWire.Points.Count - 2 Then
                                        Dim wirePart1 As CsPolyline = wirePLine.Clone(doc)
                                        Dim wirePart2 As CsPolyline = wirePLine.Clone(doc)

                                        wirePart1.Points.Clear()
                                        For point As Integer = 0 To y + 1
                                            wirePart1.Points.Add(wirePLine.Points(point))
                                        Next

                                        wirePart2.Points.Clear()
                                        For point As Integer = y + 1 To wirePLine.Points.Count - 1
                                            wirePart2.Points.Add(wirePLine.Points(point))
                                        Next

                                        addEntityToEntitiesCollection(wirePart1, doc.Entities)

                                        addEntityToEntitiesCollection(wirePart2, doc.Entities)

                                        allWire.Add(wirePart1.DataObject, wirePart1.Handle)
                                        allWire.Add(wirePart2.DataObject, wirePart2.Handle)

                                        wirePart1.Update(CsUpdateType.Redraw)
                                        wirePart2.Update(CsUpdateType.Redraw)

                                        Try
                                            allWire.Remove(wirePLine.Handle)
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            wirePLine.Delete(False)
                                        Catch ex As Exception

                                        End Try


                                        wireWasBrokenInLoop = True
                                        Exit For
                                    End If
                                Else
                                    ' The device is near neither vertex, so the nearest point on
                                    ' the segment becomes a new shared vertex. Example: for a
                                    ' segment (0,0)-(10,0) and a device at (5,0.1), with nearest
                                    ' point (5,0), the pieces are (0,0)-(5,0) and (5,0)-(10,0).
                                    Dim wirePart1 As CsPolyline = wirePLine.Clone(doc)
                                    Dim wirePart2 As CsPolyline = wirePLine.Clone(doc)

                                    wirePart1.Points.Clear()
                                    For point As Integer = 0 To y
                                        wirePart1.Points.Add(wirePLine.Points(point))
                                    Next
                                    wirePart1.Points.Add(nearestPoint)

                                    wirePart2.Points.Clear()
                                    wirePart2.Points.Add(nearestPoint)
                                    For point As Integer = y + 1 To wirePLine.Points.Count - 1
                                        wirePart2.Points.Add(wirePLine.Points(point))
                                    Next

                                    addEntityToEntitiesCollection(wirePart1, doc.Entities)

                                    addEntityToEntitiesCollection(wirePart2, doc.Entities)

                                    allWire.Add(wirePart1.DataObject, wirePart1.Handle)
                                    allWire.Add(wirePart2.DataObject, wirePart2.Handle)

                                    wirePart1.Update(CsUpdateType.Redraw)
                                    wirePart2.Update(CsUpdateType.Redraw)

                                    Try
                                        allWire.Remove(wirePLine.Handle)
                                    Catch ex As Exception

                                    End Try


                                    Try
                                        wirePLine.Delete(False)
                                    Catch ex As Exception

                                    End Try

                                    wireWasBrokenInLoop = True
                                    Exit For
                                End If

                            End If
                        Next
                        ' Carries the split out of the device loop, and the next line out of the
                        ' wire loop, so the outer While restarts the scan.
                        If wireWasBrokenInLoop = True Then Exit For
                    Next
                    If wireWasBrokenInLoop = True Then Exit For
                End If
            Next

            If wireWasBrokenInLoop = True Then
                doneWithEverythingYet = False
            Else
                doneWithEverythingYet = True
            End If

        End While
    End Sub

    ''' <summary>
    ''' Cuts wires where another wire's vertex lies within the connection distance of one of their
    ''' segments, or where two segments cross, so that joined wires meet at shared end points.
    ''' </summary>
    Private Sub breakWireAtIntersections()
        Dim doneWithEverythingYet As Boolean = False

        While doneWithEverythingYet = False
            Dim wireWasBrokenInLoop As Boolean = False
            For Each currentWire As CsWire In allWire
                ' Guards the outer loop so enumeration stops as soon as allWire has been changed.
                If wireWasBrokenInLoop = True Then Exit For
                If currentWire.IsWireHop = False Then
                    Dim wirePLine As CsPolyline = currentWire.ParentEntity
                    For Each otherWire As CsWire In allWire
                        ' A wire is never tested against itself. Other wires are not cut in this
                        ' pass; each is cut later, when it becomes the current wire.
                        If currentWire.Handle <> otherWire.Handle Then
                            For x As Integer = 0 To currentWire.Points.Count - 2
                                ' y covers every vertex of the other wire, including its last, so
                                ' a wire that ends on this segment is caught. The crossing test
                                ' below needs y + 1 and so skips the last vertex.
                                For y As Integer = 0 To otherWire.Points.Count - 1
                                    Dim nearestPoint As Object = Nothing
                                    Dim nearestDistance As Double = nearestPointDistance(otherWire.Points(y), currentWire.Points(x), currentWire.Points(x + 1))
                                    If nearestDistance <= GetWireConnectionDistance() Then
                                        nearestPoint = nearestPointToSegment(otherWire.Points(y), currentWire.Points(x), currentWire.Points(x + 1))
                                    End If
                                    ' With no vertex close by, the crossing of this segment with
                                    ' the other wire's segment y..y+1, if any, is used instead.
                                    If nearestPoint Is Nothing And y < otherWire.Points.Count - 1 Then
                                        nearestPoint = lineIntersectionPoint(currentWire.Points(x), currentWire.Points(x + 1), otherWire.Points(y), otherWire.Points(y + 1))
                                    End If
                                    ' The same three cut cases as in breakWireAtSymbols follow,
                                    ' keyed on segment x.
                                    If nearestPoint IsNot Nothing Then
                                        If getDistance(nearestPoint, currentWire.Points(x)) <= GetWireConnectionDistance() Then
                                            ' When x is 0 the point is already at the wire's
                                            ' start, so nothing is cut.
                                            If x > 0 Then
                                                Dim wirePart1 As CsPolyline = wirePLine.Clone(doc)
                                                Dim wirePart2 As CsPolyline = wirePLine.Clone(doc)

                                                wirePart1.Points.Clear()
                                                For point As Integer = 0 To x
                                                    wirePart1.Points.Add(wirePLine.Points(point))
                                                Next

                                                wirePart2.Points.Clear()
                                                For point As Integer = x To wirePLine.Points.Count - 1
                                                    wirePart2.Points.Add(wirePLine.Points(point))
                                                Next

                                                wirePart1.Update(CsUpdateType.Redraw)
                                                wirePart2.Update(CsUpdateType.Redraw)

                                                addEntityToEntitiesCollection(wirePart1, doc.Entities)

                                                addEntityToEntitiesCollection(wirePart2, doc.Entities)

                                                allWire.Add(wirePart1.DataObject, wirePart1.Handle)
                                                allWire.Add(wirePart2.DataObject, wirePart2.Handle)

                                                allWire.Remove(wirePLine.Handle)

                                                wirePLine.Delete(False)

                                                wireWasBrokenInLoop = True
                                                Exit For
                                            End If
                                        Else
                                            'See if it is in the middle
                                            If getDistance(nearestPoint, currentWire.Points(x + 1)) <= GetWireConnectionDistance() Then
                                                ' Equivalent to x < Points.Count - 2: a point at the
                                                ' wire's last vertex is already an end, so no cut is
                                                ' made.
                                                If x + 1 < currentWire.Points.Count - 1 Then
                                                    Dim wirePart1 As CsPolyline = wirePLine.Clone(doc)
                                                    Dim wirePart2 As CsPolyline = wirePLine.Clone(doc)

                                                    wirePart1.Points.Clear()
                                                    For point As Integer = 0 To x + 1
                                                        wirePart1.Points.Add(wirePLine.Points(point))
                                                    Next

                                                    wirePart2.Points.Clear()
                                                    For point As Integer = x + 1 To wirePLine.Points.Count - 1
                                                        wirePart2.Points.Add(wirePLine.Points(point))
                                                    Next

                                                    wirePart1.Update(CsUpdateType.Redraw)
                                                    wirePart2.Update(CsUpdateType.Redraw)

                                                    addEntityToEntitiesCollection(wirePart1, doc.Entities)

                                                    addEntityToEntitiesCollection(wirePart2, doc.Entities)

                                                    allWire.Add(wirePart1.DataObject, wirePart1.Handle)
                                                    allWire.Add(wirePart2.DataObject, wirePart2.Handle)

                                                    allWire.Remove(wirePLine.Handle)

                                                    wirePLine.Delete(False)

                                                    wireWasBrokenInLoop = True
                                                    Exit For
                                                End If
                                            Else
                                                ' Cuts mid-segment through the shared point. After a
                                                ' crossing is cut here, a later pass with the other
                                                ' wire as current finds this new vertex within the
                                                ' connection distance of its segment and cuts that
                                                ' wire too, so both end at the crossing.
                                                Dim wirePart1 As CsPolyline = wirePLine.Clone(doc)
                                                Dim wirePart2 As CsPolyline = wirePLine.Clone(doc)

                                                wirePart1.Points.Clear()
                                                For point As Integer = 0 To x
                                                    wirePart1.Points.Add(wirePLine.Points(point))
                                                Next
                                                wirePart1.Points.Add(nearestPoint)

                                                wirePart2.Points.Clear()
                                                wirePart2.Points.Add(nearestPoint)
                                                For point As Integer = x + 1 To wirePLine.Points.Count - 1
                                                    wirePart2.Points.Add(wirePLine.Points(point))
                                                Next

                                                addEntityToEntitiesCollection(wirePart1, doc.Entities)

                                                addEntityToEntitiesCollection(wirePart2, doc.Entities)

                                                allWire.Add(wirePart1.DataObject, wirePart1.Handle)
                                                allWire.Add(wirePart2.DataObject, wirePart2.Handle)

                                                wirePart1.Update(CsUpdateType.Redraw)
                                                wirePart2.Update(CsUpdateType.Redraw)

                                                Try
                                                    allWire.Remove(wirePLine.Handle)
                                                Catch ex As Exception

                                                End Try

                                                Try
                                                    wirePLine.Delete(False)
                                                Catch ex As Exception

                                                End Try

                                                wireWasBrokenInLoop = True
                                                Exit For
                                            End If

                                        End If
                                    End If
                                Next
                                ' Carries the split outward through the segment, other-wire and
                                ' current-wire loops so the outer While restarts the scan.
                                If wireWasBrokenInLoop = True Then Exit For
                            Next
                            If wireWasBrokenInLoop = True Then Exit For
                        End If
                    Next
                    If wireWasBrokenInLoop = True Then Exit For
                End If
            Next
            If wireWasBrokenInLoop = True Then
                doneWithEverythingYet = False
            Else
                doneWithEverythingYet = True
            End If
        End While
    End Sub


End Class
