Imports System.Windows.Media

Public Class CsPlantFX
#Region "Combine Plant Symbols "

    ''' <summary>
    ''' Selected CsSymbolReferences containing plants to be combined must have 
    ''' the same plant and plant size and will otherwise contain IDENTICAL symbol 
    ''' geometry.  Combine all plant symbols into one CsSymbolReference containing 
    ''' the outline of the plants.  Symbol should remain a part of the
    ''' CsPlant data object.
    ''' </summary>
    Public Shared Sub CombinePlants()
        Dim oDoc As CsDocument
        If Not csApp.ActiveDocument Is Nothing Then
            oDoc = csApp.ActiveDocument
        Else
            Exit Sub
        End If

        Dim oPlant As CsPlant = Nothing
        Dim oCombinedPlant As CsPlant = Nothing
        Dim plantName As String = Nothing
        Dim MinPlantArea As Double
        Dim oPt As System.Windows.Point
        Dim oUndoCombinePlantSymbolsRecord As New CsUndoCombinePlants(oDoc)
        ' The base point is captured from the selection before it is validated or cleared.
        oUndoCombinePlantSymbolsRecord.BasePoint = oDoc.Selection.HandlePoint

        Dim oSelections As New Collection
        If csApp.ActiveDocument.Selection.Count > 0 Then
            oPt = csApp.ActiveDocument.Selection.HandlePoint
            For Each oEntity In oDoc.Selection.Items
                If oEntity.EntityType = "CsSymbolReference" Then
                    Dim oSymbolReference As CsSymbolReference = oEntity
                    If Not oSymbolReference.DataObject Is Nothing Then
                        If oSymbolReference.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                            If oPlant Is Nothing Then
                                oPlant = oSymbolReference.DataObject
                                oCombinedPlant = oPlant.Clone
                                oSelections.Add(oSymbolReference)
                                plantName = oSymbolReference.Name
                                ' Minimum kept figure area is 2% of a circle whose radius is the
                                ' first symbol's Scale, e.g. Scale 10 gives 100 * PI * 0.02 ≈
                                ' 6.28.
                                MinPlantArea = (oSymbolReference.Scale ^ 2 * Math.PI) * 0.02
                            Else
                                'check if plant and plantsize are the same in all selected symbolreferences.  If not, return from sub without taking action.
                                Dim oCurrentPlant As CsPlant = oSymbolReference.DataObject
                                ' Quantities are summed into a clone of the first selected plant's
                                ' data object, and that clone carries the total into the
                                ' combined symbol.
                                If oCurrentPlant.Key = oPlant.Key And oCurrentPlant.CurrentPlantSize.Key = oPlant.CurrentPlantSize.Key Then
                                    oCombinedPlant.Quantity += oCurrentPlant.Quantity
                                    oSelections.Add(oSymbolReference)
                                Else
                                    MsgBox("Invalid plant selection.  The selected plant symbols must be the same plant and same plant size for combining.")
                                    Exit Sub
                                End If

                            End If
                        End If
                    End If
                End If
            Next
            If oSelections.Count = 0 Then
                MsgBox("No plant symbols have been selected for combine.")
                Exit Sub
            End If
        Else
            MsgBox("No plant symbols have been selected for combine.")
            Exit Sub
        End If

        'collect all entities expressing the plant outlines.  Start by assembling all region() objects.  Then add these region paths together.
        'test if the path is one continuous curve or has more than one disconected path (figure).  Figures smaller than the minimum plant area are dropped.
        'Finally, capture the path of the largest figure and assign it to the symbol outline.
        Dim oSymbolEntities As New CsEntities
        Dim oHoleEntities As New CsEntities
        Dim oUncombinedEntities As New CsEntities
        Dim oFigures As New Collection
        Dim oOuterFigures As New Collection
        Dim oInnerFigures As New Collection
        Dim oHoles As New Collection
        Dim oExteriorPoints As New PointCollection
        Dim oInteriorPoints As New PointCollection
        Dim oTempSymbol As CsSymbol
        oTempSymbol = New CsSymbol(oDoc)
        oTempSymbol.Name = "PltCmb|" & plantName & "|" & generateRandomString(5)
        Dim oPath, oOPath As PathGeometry
        For Each oSymbolReference As CsSymbolReference In oSelections
            ' Entity 0 of each reference is taken as the plant outline and is unioned; every later
            ' entity goes to the hole list and is copied into the new symbol unchanged.
            Dim iFigureCount As Integer = oSymbolReference.Entities.Count - 1
            For x As Integer = 0 To iFigureCount
                Dim oEntity As CsEntity = oSymbolReference.Entities(x)
                Dim oClone As CsEntity = oEntity.Clone(oTempSymbol)
                oEntity = oClone
                ' Clones are shifted by minus the handle point so the new symbol's geometry is
                ' relative to the insertion point set below.
                oEntity.OffsetEntity(New System.Windows.Point(-oPt.X, -oPt.Y))
                oEntity.Update(CsUpdateType.Redraw)
                If x = 0 Then addEntityToEntitiesCollection(oEntity, oSymbolEntities) Else addEntityToEntitiesCollection(oEntity, oHoleEntities)
            Next
        Next

        oPath = (oSymbolEntities(0)).Path
        For x As Integer = 1 To oSymbolEntities.Count - 1
            Dim oPath2 As PathGeometry = oSymbolEntities(x).Path
            ' Union of all outlines at 0.01 absolute tolerance; overlapping plants merge into one
            ' figure and separate groups stay as separate figures.
            oPath = Geometry.Combine(oPath, oPath2, GeometryCombineMode.Union, Nothing, 0.01, ToleranceType.Absolute)
        Next
        ' Flattened so each figure is made of straight segments and can be turned into polyline
        ' points.
        oPath = oPath.GetFlattenedPathGeometry(0.01, ToleranceType.Absolute)
        Dim oPathFigures As PathFigureCollection = oPath.Figures
        For Each oPathFigure In oPathFigures
            oOPath = New PathGeometry
            oOPath.Figures.Add(oPathFigure)
            oFigures.Add(oOPath)
        Next
        ' Collection indexes are 1-based; the first figure seeds the running largest.
        oPath = oFigures(1)
        'keep the largest figure and all figures at least as large as the minimum plant area.
        Dim lLargestArea As Double = oPath.GetArea(0.01, ToleranceType.Absolute)
        ' The loop starts at the seed again; it is never larger than itself, so it is kept only if
        ' it meets the minimum area. A figure that becomes the running largest is always kept,
        ' whatever its area.
        For x = 1 To oFigures.Count
            oOPath = oFigures(x)
            Dim lArea As Double = oOPath.GetArea(0.01, ToleranceType.Absolute)
            If lArea > lLargestArea Then
                oPath = oOPath
                lLargestArea = lArea
                oInnerFigures.Add(oOPath)
            Else
                If lArea >= MinPlantArea Then
                    oInnerFigures.Add(oOPath)
                End If
            End If
        Next
        'after all small figures have been removed, sort the remaining figures into separate areas and holes.
        For Each oInnerFigure In oInnerFigures
            ' PathGeometry equality is by reference, so only the chosen largest figure is skipped
            ' here.
            If Not oInnerFigure.Equals(oPath) Then
                ' Any non-empty detail, whether intersecting, inside or containing, counts as a
                ' hole; only figures fully apart from the largest become separate outer areas.
                Dim oIntersection As IntersectionDetail = oPath.FillContainsWithDetail(oInnerFigure, 0.01, ToleranceType.Absolute)
                If oIntersection = IntersectionDetail.Empty Then
                    For Each oOtherFigure In oInnerFigures
                        If Not oOtherFigure.Equals(oInnerFigure) AndAlso oOtherFigure.FillContainsWithDetail(oInnerFigure, 0.01, ToleranceType.Absolute) = IntersectionDetail.FullyContains Then
                            oIntersection = IntersectionDetail.FullyContains
                            Exit For
                        End If
                    Next
                End If
                If Not oIntersection = IntersectionDetail.Empty Then
                    'check if it is a real hole.  This may be wrong if the paths are tangent.
                Else
                    oOuterFigures.Add(oInnerFigure)
                    Continue For
                End If
                oHoles.Add(oInnerFigure)

            End If
        Next
        ' The symbol is registered with the document before its entities are added and before a
        ' reference is created by name.
        oDoc.Symbols.Add(oTempSymbol)
        Dim oExtPLSymbolEntity As New CsPolyline(oTempSymbol)
        ' The largest figure becomes the closed exterior polyline; the other kept figures are
        ' attached to it as extra areas or holes.
        oExteriorPoints = getFlattenedPathPoints(oPath, 0.1)
        oExtPLSymbolEntity.Points = oExteriorPoints
        oExtPLSymbolEntity.polylineClosed = True
        oExtPLSymbolEntity.Layer = "0"
        oExtPLSymbolEntity.LineStyle = oSymbolEntities(0).LineStyle
        oExtPLSymbolEntity.LineThickness = oSymbolEntities(0).LineThickness.Clone
        oExtPLSymbolEntity.Color = oSymbolEntities(0).Color.Clone
        addEntityToEntitiesCollection(oExtPLSymbolEntity, oTempSymbol.Entities)


        For Each oOuterFigure In oOuterFigures
            ' The largest figure is already the exterior, so it is skipped here.
            If oOuterFigure.Equals(oPath) Then Continue For
            Dim oPLArea As New CsPolylineArea
            oInteriorPoints = getFlattenedPathPoints(oOuterFigure, 0.1)
            oPLArea.Points = oInteriorPoints
            oPLArea.UpdatePath()
            oExtPLSymbolEntity.PolylineAreas.Add(oPLArea)
        Next
        For Each oHole In oHoles
            Dim oPLHole As New CsPolylineArea
            oInteriorPoints = getFlattenedPathPoints(oHole, 0.1)
            oPLHole.Points = oInteriorPoints
            oPLHole.UpdatePath()
            oExtPLSymbolEntity.PolylineHoles.Add(oPLHole)
        Next

        'assign all orphaned entities to a specific entitiescollection
        For Each oEntity In oHoleEntities
            addEntityToEntitiesCollection(oEntity, oTempSymbol.Entities)
        Next



        Dim oSymRef As New CsSymbolReference(oDoc, oTempSymbol.Name, False)
        oSymRef.Layer = oPlant.SymbolReference.Layer
        oSymRef.Color = oPlant.SymbolReference.Color.Clone
        oSymRef.LineStyle = oPlant.SymbolReference.LineStyle
        oSymRef.LineThickness = oPlant.SymbolReference.LineThickness.Clone
        oSymRef.Fill = oPlant.SymbolReference.Fill.Clone
        ' Matches the offset applied to the cloned entities, so the combined symbol draws where
        ' the originals were.
        oSymRef.InsertionPoint = oPt


        ' The combined reference gets its own plant object and is not tied to the first selected
        ' reference, which is deleted below.
        oPlant = oCombinedPlant
        oPlant.ParentEntity = oSymRef
        oPlant.SymbolReference = oSymRef
        oSymRef.DataObject = oPlant
        addEntityToEntitiesCollection(oSymRef, oDoc.Entities)
        oSymRef.Update(CsUpdateType.Redraw)
        ' The undo record holds the new symbol and the original references before they are
        ' deleted.
        oUndoCombinePlantSymbolsRecord.NewCombinedSymbol = oSymRef
        For Each oSymbolReference As CsSymbolReference In oSelections
            addEntityToEntitiesCollection(oSymbolReference, oUndoCombinePlantSymbolsRecord.Entities)
        Next
        oUndoCombinePlantSymbolsRecord.EndUndo()

        oDoc.Selection.Clear()
        'delete the selected symbol references
        For x = oSelections.Count To 1 Step -1
            oSelections(x).Delete()
        Next

    End Sub
#End Region

End Class
