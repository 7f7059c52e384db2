' Translates drawing irrigation data into RainCAD objects and back, and relays RainCAD progress
' events to the application's progress display. GetIrrigation walks the document's entities, keeps
' those on the active sheet or a master sheet, and converts sprinklers, water sources, backflow
' devices, valves, filters, pipes and drip tubing into Rc objects gathered in one collection. Pipe
' and tubing conversion goes through the shared setters SetRcPipeFromPipe and
' SetRcTubingFromTubing. The reverse setters copy catalog properties only, never geometry. The
' module-level rcEvents object is the event source whose progress events drive OpenProgress,
' SetProgress and CloseProgress.
Imports RainCAD
Imports QuavaVio.modConversions
Imports QuavaVio.modMain


Module modIrrigationFunctions
    ''' <summary>
    ''' Handlers below are attached through Handles clauses, so if this WithEvents field is assigned
    ''' a new instance, VB moves the handlers onto that instance automatically.
    ''' </summary>
    Public WithEvents rcEvents As New RcEvents

    ''' <summary>
    ''' Opens the progress display when RainCAD starts a long operation; the event arguments are not
    ''' used here.
    ''' </summary>
    Public Sub RcProgressStarted(ByVal sender As Object, ByVal e As RcProgressChangedEventArgs) Handles rcEvents.ProgressStarted

        OpenProgress()

    End Sub

    Public Sub RcProgressChanged(ByVal sender As Object, ByVal e As RcProgressChangedEventArgs) Handles rcEvents.ProgressChanged

        ' Overall percentage and message are passed through unchanged.
        SetProgress(e.OverallPercent, e.Message)

    End Sub

    Public Sub RcProgressEnded(ByVal sender As Object, ByVal e As RcProgressChangedEventArgs) Handles rcEvents.ProgressEnded

        CloseProgress()

    End Sub

    ''' <summary>
    ''' Copies only X and Y; Z is not set here, which is why callers assign Point.z afterwards
    ''' wherever elevation matters. The point is only read despite ByRef.
    ''' </summary>
    Public Function convPointToRcPoint(ByRef point As System.Windows.Point) As RcPoint
        Dim rcPoint As New RcPoint
        rcPoint.x = point.X
        rcPoint.y = point.Y
        Return rcPoint
    End Function

    ''' <summary>
    ''' Fills an existing RcPipe from a drawing pipe: catalog fields first, then, unless
    ''' CancelLength is True, handle, end points, length in feet and vertices taken from the parent
    ''' entity. Water-source service lines pass True, so only their catalog fields are copied.
    ''' </summary>
    Public Function SetRcPipeFromPipe(ByRef rcPipe As RcPipe, ByRef pipe As CsPipe, Optional CancelLength As Boolean = False)
        Dim entityType As String

        rcPipe.Key = pipe.Key
        rcPipe.PipeCategoryKey = pipe.CategoryKey
        rcPipe.PipeCategoryName = pipe.CategoryName
        rcPipe.Description = pipe.Description
        rcPipe.PipeSizeLabel = pipe.Label
        rcPipe.InsideDiameter = pipe.InsideDiameter
        rcPipe.DiameterType = pipe.DiameterType
        rcPipe.CFactor = pipe.CFactor
        rcPipe.PipeType = pipe.Type
        ' Color travels as text on the RcPipe; SetPipeFromRcPipe turns it back into a media color
        ' with convStringToMediaColor.
        rcPipe.Color = convColorToString(pipe.Color)
        rcPipe.IsPipeHop = pipe.IsPipeHop
        rcPipe.DripDisabled = pipe.DripDisabled

        If CancelLength = True Then Exit Function

        ' Branches on the runtime class name of the parent entity; a parent of any other class
        ' leaves handle, end points, length and vertices untouched.
        entityType = pipe.ParentEntity.GetType.Name
        Select Case entityType
            Case "CsPolyline"
                Dim entity As CsPolyline
                Dim point As RcPoint
                Dim point2 As System.Windows.Point

                entity = pipe.ParentEntity
                rcPipe.Handle = entity.Handle
                ' Start and end come from the entity's first and last vertices, while the vertex
                ' list below is taken from pipe.Points instead.
                rcPipe.StartPoint = convPointToRcPoint(entity.Points(0))
                rcPipe.EndPoint = convPointToRcPoint(entity.Points(entity.Points.Count - 1))
                ' Length is read from the entity in drawing units and converted to feet.
                rcPipe.Length = convUnitsToFeet(entity.Length)
                For Each point2 In pipe.Points
                    ' Pipe vertices are sent flat with z = 0; pipe elevation is not carried over.
                    point = New RcPoint(point2.X, point2.Y, 0)
                    rcPipe.Points.Add(point)
                Next
            Case "CsArc"
                Dim entity As CsArc
                Dim point As RcPoint

                entity = pipe.ParentEntity
                rcPipe.Handle = entity.Handle
                ' Only center-point arcs get geometry; through-point arcs keep just the catalog
                ' fields already copied.
                Select Case entity.Type
                    Case CsArcType.CenterPoint
                        rcPipe.StartPoint = convPointToRcPoint(entity.Point2)
                        rcPipe.EndPoint = convPointToRcPoint(entity.Point3)
                        ' Length is the arc length, converted to feet. Only Point2 and Point3 are
                        ' sent as vertices.
                        rcPipe.Length = convUnitsToFeet(entity.Length)
                        point = New RcPoint(entity.Point2.X, entity.Point2.Y, 0)
                        rcPipe.Points.Add(point)
                        point = New RcPoint(entity.Point3.X, entity.Point3.Y, 0)
                        rcPipe.Points.Add(point)
                    Case CsArcType.ThroughPoint
                End Select
            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Copies catalog fields from a RainCAD pipe back onto a drawing pipe. Geometry, IsPipeHop and
    ''' DripDisabled are not copied back, so the drawing keeps its own values for those.
    ''' </summary>
    Public Function SetPipeFromRcPipe(ByRef pipe As CsPipe, ByRef rcPipe As RcPipe)

        pipe.Key = rcPipe.Key
        pipe.CategoryKey = rcPipe.PipeCategoryKey
        pipe.CategoryName = rcPipe.PipeCategoryName
        pipe.Description = rcPipe.Description
        pipe.Label = rcPipe.PipeSizeLabel
        pipe.InsideDiameter = rcPipe.InsideDiameter
        pipe.DiameterType = rcPipe.DiameterType
        pipe.CFactor = rcPipe.CFactor
        pipe.Type = rcPipe.PipeType
        pipe.Color = convStringToMediaColor(rcPipe.Color)

    End Function

    ''' <summary>
    ''' Tubing counterpart of SetRcPipeFromPipe: catalog and hydraulic fields first, then geometry
    ''' only for polyline parents. Pressure and flow come from the tubing's current performance, and
    ''' unlike pipe vertices these carry the tubing elevation as z.
    ''' </summary>
    Public Function SetRcTubingFromTubing(ByRef rcTubing As RcDripTubing, ByRef tubing As CsDripTubing, Optional CancelLength As Boolean = False)
        Dim entityType As String

        rcTubing.Key = tubing.Key
        rcTubing.ManufacturerKey = tubing.CategoryKey
        rcTubing.ManufacturerName = tubing.CategoryName
        rcTubing.Description = tubing.Description
        rcTubing.EmitterSpacing = tubing.EmitterSpacing
        rcTubing.Pressure = tubing.CurrentPerformance.Pressure
        rcTubing.Flow = tubing.CurrentPerformance.Flow
        rcTubing.InsideDiameter = tubing.InsideDiameterInInches
        rcTubing.CFactor = tubing.CFactor
        rcTubing.Elevation = tubing.Elevation
        rcTubing.Type = tubing.Type
        ' Every tubing is tied to water source 1, the same fixed id given to sprinklers and valves
        ' in GetIrrigation, whatever ids the water sources receive there.
        rcTubing.WaterSourceId = 1
        rcTubing.ZoneId = tubing.ZoneId

        If CancelLength = True Then Exit Function

        entityType = tubing.ParentEntity.GetType.Name
        Select Case entityType
            Case "CsPolyline"
                Dim entity As CsPolyline
                Dim point As RcPoint
                Dim point2 As System.Windows.Point

                entity = tubing.ParentEntity
                rcTubing.Handle = entity.Handle
                rcTubing.StartPoint = convPointToRcPoint(entity.Points(0))
                rcTubing.EndPoint = convPointToRcPoint(entity.Points(entity.Points.Count - 1))
                ' Length comes from the tubing itself rather than from the entity, still converted
                ' to feet.
                rcTubing.Length = convUnitsToFeet(tubing.Length)
                For Each point2 In tubing.Points
                    point = New RcPoint(point2.X, point2.Y, tubing.Elevation)
                    rcTubing.Points.Add(point)
                Next
                ' Every type other than SingleLine gets its first vertex appended again to close
                ' the outline; for vertices A, B, C, D the list sent is A, B, C, D, A.
                If Not tubing.Type = CsDripTubingType.SingleLine Then
                    rcTubing.Points.Add(New RcPoint(tubing.Points(0).x, tubing.Points(0).y, tubing.Elevation))
                End If
            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Reverse copy of catalog fields only; emitter spacing, pressure, flow, elevation and zone are
    ''' not restored onto the drawing tubing.
    ''' </summary>
    Public Function SetTubingFromRcTubing(ByRef tubing As CsDripTubing, ByRef rcTubing As RcDripTubing)

        tubing.Key = rcTubing.Key
        tubing.CategoryKey = rcTubing.ManufacturerKey
        tubing.CategoryName = rcTubing.ManufacturerName
        tubing.Description = rcTubing.Description
        tubing.InsideDiameter = rcTubing.InsideDiameter
        tubing.CFactor = rcTubing.CFactor
        tubing.Type = rcTubing.Type

    End Function

    ''' <summary>
    ''' Builds the collection RainCAD works on from one document. Symbol references are classified
    ''' by their data object, polylines may carry pipes or tubing, and arcs may carry pipes;
    ''' entities without a data object are skipped. Items are added in enumeration order.
    ''' </summary>
    Public Function GetIrrigation(ByRef Document As CsDocument) As RcIrrigationCollection
        Dim enumerator As IEnumerator(Of CsEntity)
        Dim entity As CsEntity
        Dim sref As CsSymbolReference
        Dim plEnt As CsPolyline
        Dim arcEnt As CsArc
        Dim sprinkler As CsSprinkler
        Dim waterSource As CsWaterSource
        Dim backflow As CsBackflow
        Dim valve As CsValve
        Dim filter As CsFilter
        Dim pipe As CsPipe
        Dim tubing As CsDripTubing
        Dim rcSprinkler As RcSprinkler
        Dim rcWaterSource As RcWaterSource
        Dim rcBackflow As RcBackflow
        Dim rcControlValve As RcControlValve
        Dim rcFilter As RcFilter
        Dim rcPipe As RcPipe
        Dim rcTubing As RcDripTubing
        ' Starts at 0 and is incremented before use, so water sources are numbered 1, 2, 3 in the
        ' order they are enumerated.
        Dim waterSourceId As Integer
        Dim irrigation As New RcIrrigationCollection

        enumerator = Document.Entities.GetEnumerator
        While enumerator.MoveNext
            entity = enumerator.Current
            ' Or does not short-circuit, so Document.Sheets is indexed with every entity's sheet
            ' number, including entities already on the active sheet.
            If entity.SheetNumber = Document.ActiveSheetNumber _
                Or Document.Sheets(entity.SheetNumber).IsMasterSheet _
                Then
                ' EntityType is matched as a class name string, the same names the setters compare
                ' against.
                Select Case entity.EntityType
                    Case "CsSymbolReference"
                        sref = entity
                        If Not IsNothing(entity.DataObject) Then
                            Select Case entity.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    sprinkler = entity.DataObject
                                    rcSprinkler = New RcSprinkler
                                    rcSprinkler.Key = sprinkler.Key
                                    rcSprinkler.Handle = entity.Handle
                                    rcSprinkler.Description = sprinkler.Description
                                    rcSprinkler.Point = convPointToRcPoint(sref.InsertionPoint)
                                    rcSprinkler.Angle = sref.Rotation
                                    rcSprinkler.ArcPattern = sprinkler.ArcPattern
                                    rcSprinkler.Pressure = sprinkler.CurrentPerformance.Pressure
                                    rcSprinkler.Flow = sprinkler.CurrentPerformance.Flow
                                    rcSprinkler.Radius = sprinkler.CurrentPerformance.Radius
                                    rcSprinkler.Radius2 = sprinkler.CurrentPerformance.Radius2
                                    rcSprinkler.ValveInHead = sprinkler.ValveInHead
                                    ' Sprinklers are always tied to water source 1, independent of
                                    ' the numbering given to water sources below.
                                    rcSprinkler.WaterSourceId = 1
                                    rcSprinkler.ZoneId = sprinkler.ZoneId
                                    ' Set after the point is built because convPointToRcPoint
                                    ' copies only X and Y; sprinkler elevation is used without the
                                    ' unit conversion applied to water sources.
                                    rcSprinkler.Point.z = sprinkler.Elevation
                                    ' Sprinklers whose ZoneId is 0 or negative are left out of the
                                    ' collection.
                                    If rcSprinkler.ZoneId > 0 Then irrigation.Add(rcSprinkler)
                                Case CsDataObjectType.CsWaterSource
                                    waterSourceId += 1
                                    waterSource = entity.DataObject
                                    rcWaterSource = New RcWaterSource
                                    rcWaterSource.Handle = sref.Handle
                                    rcWaterSource.Point = convPointToRcPoint(sref.InsertionPoint)
                                    rcWaterSource.WaterSourceId = waterSourceId
                                    rcWaterSource.WsType = waterSource.Type
                                    rcWaterSource.Description = waterSource.Description
                                    rcWaterSource.StaticPressure = waterSource.StaticPressure
                                    ' Water-source elevation goes through convFeetToUnits for both
                                    ' Elevation and point z, the opposite direction from pipe and
                                    ' tubing lengths, which are converted to feet.
                                    rcWaterSource.Elevation = convFeetToUnits(waterSource.Elevation)
                                    rcWaterSource.Point.z = convFeetToUnits(waterSource.Elevation)
                                    ' Catalog fields only; the service line's length comes from
                                    ' ServiceLineLength instead of a drawn entity.
                                    SetRcPipeFromPipe(rcWaterSource.ServiceLinePipe, waterSource.ServiceLinePipe, True)
                                    rcWaterSource.ServiceLineLength = waterSource.ServiceLineLength
                                    rcWaterSource.OverrideFlow = waterSource.OverrideFlow
                                    rcWaterSource.MaximumMeterFlow = waterSource.MaximumMeterFlow
                                    rcWaterSource.MeterPressure = waterSource.MeterPressure
                                    rcWaterSource.MaximumPumpFlow = waterSource.MaximumPumpFlow
                                    rcWaterSource.PumpPressure = waterSource.PumpPressure

                                    ' The meter's flow-loss curve is copied pair by pair into a
                                    ' new collection; backflow, valve and filter performance
                                    ' follow the same pattern.
                                    Dim rcFlowLosses As New RcFlowLossCollection
                                    Dim rcFlowLoss As RcFlowLoss

                                    rcWaterSource.Meter = New RcMeter
                                    rcWaterSource.Meter.Description = waterSource.Meter.Description
                                    rcWaterSource.Meter.Key = waterSource.Meter.Key

                                    For Each fl In waterSource.Meter.Performance
                                        rcFlowLoss = New RcFlowLoss
                                        rcFlowLoss.Flow = fl.Flow
                                        rcFlowLoss.Loss = fl.Loss
                                        rcFlowLosses.Add(rcFlowLoss)
                                    Next

                                    rcWaterSource.Meter.MeterPerformance = rcFlowLosses
                                    irrigation.Add(rcWaterSource)

                                Case CsDataObjectType.CsBackflow
                                    backflow = entity.DataObject
                                    rcBackflow = New RcBackflow
                                    rcBackflow.Key = backflow.Key
                                    rcBackflow.Handle = entity.Handle
                                    rcBackflow.Description = backflow.Description
                                    rcBackflow.Point = convPointToRcPoint(sref.InsertionPoint)
                                    Dim rcFlowLosses As New RcFlowLossCollection
                                    Dim rcFlowLoss As RcFlowLoss
                                    For Each fl In backflow.Performance
                                        rcFlowLoss = New RcFlowLoss
                                        rcFlowLoss.Flow = fl.Flow
                                        rcFlowLoss.Loss = fl.Loss
                                        rcFlowLosses.Add(rcFlowLoss)
                                    Next
                                    rcBackflow.BackflowPerformance = rcFlowLosses
                                    irrigation.Add(rcBackflow)
                                Case CsDataObjectType.CsValve
                                    valve = entity.DataObject
                                    rcControlValve = New RcControlValve
                                    rcControlValve.Key = valve.Key
                                    rcControlValve.Handle = entity.Handle
                                    rcControlValve.Description = valve.Description
                                    rcControlValve.Point = convPointToRcPoint(sref.InsertionPoint)
                                    Dim rcFlowLosses As New RcFlowLossCollection
                                    Dim rcFlowLoss As RcFlowLoss
                                    For Each fl In valve.Performance
                                        rcFlowLoss = New RcFlowLoss
                                        rcFlowLoss.Flow = fl.Flow
                                        rcFlowLoss.Loss = fl.Loss
                                        rcFlowLosses.Add(rcFlowLoss)
                                    Next
                                    rcControlValve.ValvePerformance = rcFlowLosses
                                    rcControlValve.IsMasterValve = valve.MasterValve
                                    rcControlValve.WaterSourceId = 1
                                    rcControlValve.ZoneId = valve.ZoneId
                                    rcControlValve.Point.z = valve.Elevation
                                    ' And binds tighter than Or, so this reads (not master and
                                    ' zone > 0) or master: a master valve with ZoneId 0 is kept,
                                    ' while a non-master valve with ZoneId 0 is dropped.
                                    If rcControlValve.IsMasterValve = False And rcControlValve.ZoneId > 0 Or _
                                        rcControlValve.IsMasterValve = True Then
                                        irrigation.Add(rcControlValve)
                                    End If
                                Case CsDataObjectType.CsFilter
                                    filter = entity.DataObject
                                    rcFilter = New RcFilter
                                    rcFilter.Key = filter.Key
                                    rcFilter.Handle = entity.Handle
                                    rcFilter.Description = filter.Description
                                    rcFilter.Point = convPointToRcPoint(sref.InsertionPoint)
                                    Dim rcFlowLosses As New RcFlowLossCollection
                                    Dim rcFlowLoss As RcFlowLoss
                                    For Each fl In filter.Performance
                                        rcFlowLoss = New RcFlowLoss
                                        rcFlowLoss.Flow = fl.Flow
                                        rcFlowLoss.Loss = fl.Loss
                                        rcFlowLosses.Add(rcFlowLoss)
                                    Next
                                    rcFilter.FilterPerformance = rcFlowLosses
                                    ' Filter elevation goes on the point only; filters get no zone
                                    ' or water source id.
                                    rcFilter.Point.z = filter.Elevation
                                    irrigation.Add(rcFilter)
                                Case Else
                            End Select
                        End If
                    Case "CsPolyline"
                        plEnt = entity
                        If Not IsNothing(plEnt.DataObject) Then
                            Select Case plEnt.DataObject.ObjectType
                                Case CsDataObjectType.CsPipe
                                    pipe = plEnt.DataObject
                                    ' Sleeving pipes are excluded here; pipes on arcs below are
                                    ' not checked for this type.
                                    If Not pipe.Type = CsPipeType.Sleeving Then
                                        rcPipe = New RcPipe
                                        SetRcPipeFromPipe(rcPipe, pipe)
                                        irrigation.Add(rcPipe)
                                    End If
                                Case CsDataObjectType.CsDripTubing
                                    tubing = plEnt.DataObject
                                    rcTubing = New RcDripTubing
                                    SetRcTubingFromTubing(rcTubing, tubing)
                                    irrigation.Add(rcTubing)
                                Case Else
                            End Select
                        End If
                    Case "CsArc"
                        arcEnt = entity
                        If Not IsNothing(arcEnt.DataObject) Then
                            Select Case arcEnt.DataObject.ObjectType
                                Case CsDataObjectType.CsPipe
                                    pipe = arcEnt.DataObject
                                    rcPipe = New RcPipe
                                    ' The shared setter fills geometry only for center-point arcs.
                                    SetRcPipeFromPipe(rcPipe, pipe)
                                    irrigation.Add(rcPipe)
                                Case Else
                            End Select
                        End If
                End Select
            End If
        End While

        Return irrigation

    End Function

    ''' <summary>
    ''' Maps the PipeConnectionDistance setting to a distance in drawing units: 0 picks the larger
    ''' and 1 the smaller preset for the current unit system. Any other setting leaves the Select
    ''' without a Return, so the function yields the Double default of 0.
    ''' </summary>
    Public Function GetPipeConnectionDistance() As Double
        If csApp.Units = CsUnits.English Then
            Select Case csApp.Settings.PipeConnectionDistance
                Case 0
                    Return 0.5  '6 inches
                Case 1
                    Return 0.25 '3 inches
                Case Else
            End Select
        Else
            Select Case csApp.Settings.PipeConnectionDistance
                Case 0
                    Return 0.16 '50 millimeters
                Case 1
                    Return 0.08 '25 millimeters
                Case Else
            End Select
        End If
    End Function

End Module
