Imports System.Windows

''' <summary>
''' Checks and splits the irrigation pipe network on the active sheet of doc. All connection tests
''' are distance based and use pipeConnectionDistance. The three lists are reset at the start of
''' each public method, so one call's objects never carry into the next.
''' </summary>
Public Class CsPipeBreak

    Private doc As CsDocument = csApp.ActiveDocument
    Private allSymbols As Collection
    Private allPipe As Collection
    Private allTubing As Collection
    ''' <summary>
    ''' This is read once when the instance is created. Every connection test in the class compares
    ''' with &lt;=, so a distance exactly equal to this value counts as connected.
    ''' </summary>
    Private pipeConnectionDistance As Double = GetPipeConnectionDistance()

    Public Function evaluateNetwork(ByVal Type As CsPipeType) As Collection

        Dim surfaceConections As Collection
        Dim pipeConnections As Collection
        Dim objects As Collection
        Dim error1 As CsEvalError
        Dim symbolReference As CsSymbolReference
        Dim connected As Boolean

        ' Returns one CsEvalError for each loose end of a pipe of the given type, and one for each
        ' required symbol that no pipe end reaches. An empty result means everything checked is
        ' connected.
        evaluateNetwork = New Collection
        surfaceConections = New Collection
        pipeConnections = New Collection
        objects = New Collection

        allSymbols = New Collection
        allPipe = New Collection
        allTubing = New Collection

        'get document symbols and pipes
        GetDocumentIrrigation(True)

        ' For lateral checks, non-master valves and sprinklers without a valve in the head need a
        ' pipe end. Any other type is checked as mainline, where water sources, backflows, all
        ' valves and valve-in-head sprinklers need one. Filters are in neither set, so they are
        ' never reported.
        If Type = CsPipeType.Lateral Then
            For Each obj In allSymbols
                Select Case obj.ObjectType
                    Case CsDataObjectType.CsValve
                        Dim valve1 As CsValve = obj
                        If valve1.MasterValve = False Then
                            surfaceConections.Add(obj)
                        End If
                    Case CsDataObjectType.CsSprinkler
                        Dim sprinkler1 As CsSprinkler = obj
                        If sprinkler1.ValveInHead = False Then
                            surfaceConections.Add(obj)
                        End If
                    Case CsDataObjectType.CsFilter

                End Select
            Next
        Else
            For Each obj In allSymbols
                Select Case obj.ObjectType
                    Case CsDataObjectType.CsSprinkler
                        Dim sprinkler1 As CsSprinkler = obj
                        If sprinkler1.ValveInHead = True Then
                            surfaceConections.Add(obj)
                        End If
                    Case CsDataObjectType.CsWaterSource
                        surfaceConections.Add(obj)
                    Case CsDataObjectType.CsBackflow
                        surfaceConections.Add(obj)
                    Case CsDataObjectType.CsValve
                        surfaceConections.Add(obj)
                    Case CsDataObjectType.CsFilter

                End Select
            Next
        End If

        'get the appropriate pipes
        For Each pipecon1 As CsPipe In allPipe
            ' Only pipes of the requested type are checked or used as partners. A mainline end
            ' touching only a lateral end counts as loose.
            If pipecon1.Type = Type Then
                pipeConnections.Add(pipecon1)
            End If
        Next

        'get the dripTubing
        objects = allTubing


        'check that each pipe end is connected
        For Each pipe1 As CsPipe In pipeConnections

            'start
            connected = False
            'they must be connect by a pipe start or end, with the one missing start or end
            For Each pipe2 As CsPipe In pipeConnections
                ' Pipe ends are compared only with other pipes' starts and ends, not with points
                ' along them. A pipe that ends part way along another run is reported unless that
                ' run has been broken at that spot. Comparing handles keeps a pipe from counting
                ' as connected to itself.
                If pipe1.Handle <> pipe2.Handle Then
                    If getDistance(pipe1.StartPoint, pipe2.StartPoint) <= pipeConnectionDistance Or
                            getDistance(pipe1.StartPoint, pipe2.EndPoint) <= pipeConnectionDistance Then
                        connected = True
                        Exit For
                    End If
                End If
            Next

            'they must be connect by a pipe start or end, with the one missing start or end
            If connected = False Then

                'connected to symbol
                For Each obj In surfaceConections
                    symbolReference = obj.SymbolReference
                    If getDistance(symbolReference.InsertionPoint, pipe1.StartPoint) <= pipeConnectionDistance Or
                    getDistance(symbolReference.InsertionPoint, pipe1.StartPoint) <= pipeConnectionDistance Then
                        connected = True
                        Exit For
                    End If

                Next

                If connected = False Then
                    ' Drip tubing is checked for both pipe types, and only when no pipe or symbol
                    ' matched.
                    For Each tub As CsDripTubing In objects
                        If tub.PointConnected(pipe1.StartPoint) Then
                            connected = True
                            Exit For
                        End If
                    Next
                End If

            End If

            ' An end that fails all three tests is reported at its own coordinates, so a pipe
            ' loose at both ends gives two errors.
            If connected = False Then
                'set a break condition
                error1 = New CsEvalError
                If pipe1.Type = CsPipeType.Lateral Then
                    error1.Type = CsEvalError.CsEvalErrorType.LateralPipe
                Else
                    error1.Type = CsEvalError.CsEvalErrorType.MainlinePipe
                End If
                error1.ErrorPoint.X = pipe1.StartPoint.X
                error1.ErrorPoint.Y = pipe1.StartPoint.Y

                'build the error
                evaluateNetwork.Add(error1)

            End If

            'end
            connected = False
            'they must be connect by a pipe start or end
            For Each pipe2 As CsPipe In pipeConnections
                If pipe1.Handle <> pipe2.Handle Then
                    If getDistance(pipe1.EndPoint, pipe2.StartPoint) <= pipeConnectionDistance Or
                            getDistance(pipe1.EndPoint, pipe2.EndPoint) <= pipeConnectionDistance Then
                        connected = True
                        Exit For
                    End If
                End If
            Next

            'they must be connected by a pipe start or end
            If connected = False Then

                'connected to symbol
                For Each obj In surfaceConections
                    symbolReference = obj.SymbolReference
                    If getDistance(symbolReference.InsertionPoint, pipe1.EndPoint) <= pipeConnectionDistance Or
                    getDistance(symbolReference.InsertionPoint, pipe1.EndPoint) <= pipeConnectionDistance Then
                        connected = True
                        Exit For
                    End If
                Next

                If connected = False Then
                    For Each tub As CsDripTubing In objects
                        If tub.PointConnected(pipe1.EndPoint) Then
                            connected = True
                            Exit For
                        End If
                    Next
                End If

            End If

            If connected = False Then
                'set a break condition
                error1 = New CsEvalError
                If pipe1.Type = CsPipeType.Lateral Then
                    error1.Type = CsEvalError.CsEvalErrorType.LateralPipe
                Else
                    error1.Type = CsEvalError.CsEvalErrorType.MainlinePipe
                End If
                error1.ErrorPoint.X = pipe1.EndPoint.X
                error1.ErrorPoint.Y = pipe1.EndPoint.Y

                'build the error
                evaluateNetwork.Add(error1)

            End If

        Next

        'make sure we have each needed symbol connected
        For Each obj In surfaceConections
            ' A symbol counts as connected only when a pipe start or end lies within the
            ' connection distance of its insertion point. A pipe passing through it mid-run does
            ' not count.
            symbolReference = obj.SymbolReference
            'see if we need to test this connection
            connected = False
            For Each pipe1 As CsPipe In pipeConnections
                If getDistance(symbolReference.InsertionPoint, pipe1.StartPoint) <= pipeConnectionDistance Or
                        getDistance(symbolReference.InsertionPoint, pipe1.EndPoint) <= pipeConnectionDistance Then
                    connected = True
                    Exit For
                End If
            Next
            'connected
            If connected = False Then
                'set to an error
                error1 = New CsEvalError
                ' Sprinkler and valve errors carry the symbol's zone, and water sources always
                ' report zone 1. Backflow and filter errors leave WsZoneId unset.
                Select Case obj.ObjectType
                    Case CsDataObjectType.CsSprinkler
                        error1.Type = CsEvalError.CsEvalErrorType.Sprinkler
                        error1.WsZoneId = obj.ZoneId
                    Case CsDataObjectType.CsWaterSource
                        error1.Type = CsEvalError.CsEvalErrorType.WaterSource
                        error1.WsZoneId = 1
                    Case CsDataObjectType.CsBackflow
                        error1.Type = CsEvalError.CsEvalErrorType.Backflow
                    Case CsDataObjectType.CsValve
                        If obj.MasterValve = False Then
                            error1.Type = CsEvalError.CsEvalErrorType.Valve
                            error1.WsZoneId = obj.ZoneId
                        Else
                            error1.Type = CsEvalError.CsEvalErrorType.MasterValve
                        End If
                    Case CsDataObjectType.CsFilter
                        error1.Type = CsEvalError.CsEvalErrorType.Filter
                End Select
                error1.ErrorPoint.X = symbolReference.InsertionPoint.X
                error1.ErrorPoint.Y = symbolReference.InsertionPoint.Y

                'build the error
                evaluateNetwork.Add(error1)

            End If

        Next


    End Function

    ''' <summary>
    ''' Collects every mainline pipe connected to a water source, backflow, valve or valve-in-head
    ''' sprinkler, directly or through other mainline pipes. It then splits those pipes at the
    ''' symbols, at filters on them, and where they meet each other. Mainline pipes that reach none
    ''' of these symbols are left unbroken. Progress goes 0, 30, 60, 100.
    ''' </summary>
    Public Sub AutoBreakMainlinePipe(ByRef Document As CsDocument)

        Dim objs As Collection
        Dim point As Windows.Point
        Dim pipe1 As CsPipe
        Dim pipe2 As CsPipe
        Dim pipeFound As Boolean
        Dim obj As CsDataObject
        Dim waterSource As CsWaterSource
        Dim backflow As CsBackflow
        Dim valve As CsValve
        Dim filter As CsFilter
        Dim newPipe As Collection
        Dim sprinkler As CsSprinkler
        Dim foundBreak As Boolean
        Dim pipeList As Collection

        'set the passed document so it is available to functions in the class
        doc = Document

        'initialize the local lists
        objs = New Collection
        newPipe = New Collection

        'open the progress form
        openProgress()

        setProgress(0, "Auto Breaking Mainline Intersections...")

        'initialize all symbol, tubing and pipe lists
        allSymbols = New Collection
        allPipe = New Collection
        allTubing = New Collection

        'get document symbols and pipes
        GetDocumentIrrigation(True)

        '5/17/21 - New Ability to break pipes in the main actions only
        'use only mainline pipe
        pipeList = New Collection
        For Each pipe As CsPipe In allPipe
            If pipe.Type = CsPipeType.Mainline Then
                pipeList.Add(pipe)
            End If
        Next
        ' From here allPipe holds only mainline pipes, including any mainline pipe hops, so the
        ' Type tests below always pass.
        allPipe = pipeList

        'preset the entity assigned flag
        For Each pipe As CsPipe In allPipe
            ' Assigned is stored on the pipe objects themselves, so it is cleared here. A value
            ' left over from an earlier run would keep pipes out of the network.
            pipe.Assigned = False
        Next

        '8/13/17 - don't convert valveless sprinklers to valves but fix message when adding sprinkler
        'collect up all the symbols that control the mainline
        For Each obj In allSymbols
            Select Case obj.ObjectType
                Case CsDataObjectType.CsWaterSource
                    objs.Add(obj)
                Case CsDataObjectType.CsBackflow
                    objs.Add(obj)
                Case CsDataObjectType.CsValve
                    objs.Add(obj)
                Case CsDataObjectType.CsSprinkler
                    sprinkler = obj
                    If sprinkler.ValveInHead = True Then
                        objs.Add(obj)
                    End If
            End Select
        Next

        'NOTE: Pipe hop's make this much more complicated than it first appears to be.  Connecting pipe to one another
        'is no longer associative.  Instead, we need to reveal the destination of the hop or follow the hop path.

        'find pipe intersecting with symbol or other pipes 
        For Each pipe1 In allPipe
            ' Any vertex within the connection distance of a controlling symbol seeds the network,
            ' not just a pipe end.
            If pipe1.Type = CsPipeType.Mainline And pipe1.Assigned = False Then
                'for each symbol
                For Each obj In objs
                    Select Case obj.ObjectType
                        Case CsDataObjectType.CsWaterSource
                            waterSource = obj
                            point = waterSource.Point
                        Case CsDataObjectType.CsBackflow
                            backflow = obj
                            point = backflow.Point
                        Case CsDataObjectType.CsValve
                            valve = obj
                            point = valve.Point
                        Case CsDataObjectType.CsSprinkler
                            sprinkler = obj
                            point = sprinkler.Point
                    End Select
                    For pointCount = 0 To pipe1.Points.Count - 1
                        'see if this point is within the connection distance
                        If getDistance(pipe1.Points(pointCount), point) <= pipeConnectionDistance Or
                            getDistance(pipe1.Points(pointCount), point) <= pipeConnectionDistance Then
                            Try
                                ' Add throws when the handle key is already present, and the Catch
                                ' ignores that. A pipe near several symbols is therefore added
                                ' only once.
                                newPipe.Add(pipe1, pipe1.Handle)
                                pipe1.Assigned = True
                                Exit For
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                Next
            End If
        Next


        'find all pipe's that have been assigned
        foundBreak = True
        ' Repeats until a whole pass adds no pipe. Each pass adds pipes with a vertex on a segment
        ' of a collected pipe, or with a segment under a vertex of one. A chain of n pipes reached
        ' one link per pass takes up to n + 1 passes.
        Do While foundBreak
            foundBreak = False
            For Each pipe1 In allPipe
                pipeFound = False
                'only analyze pipe that have not been assigned
                If pipe1.Type = CsPipeType.Mainline And pipe1.Assigned = False Then
                    'for each pipe that has no break
                    For Each pipe2 In newPipe
                        'for each point in pipe1
                        For pointCount = 0 To pipe1.Points.Count - 1
                            'for each line seg in pipe 2
                            For pointCount2 = 0 To pipe2.Points.Count - 2
                                'see if this point is within the connection distance
                                If nearestPointDistance(pipe1.Points(pointCount), pipe2.Points(pointCount2),
                                                            pipe2.Points(pointCount2 + 1)) <= pipeConnectionDistance Or
                                                        nearestPointDistance(pipe1.Points(pointCount), pipe2.Points(pointCount2),
                                                            pipe2.Points(pointCount2 + 1)) <= pipeConnectionDistance Then
                                    pipeFound = True
                                    Exit For
                                End If
                            Next
                            If pipeFound Then Exit For
                        Next
                        'if not found check the other direction
                        If Not pipeFound Then
                            'for each point in pipe2
                            For pointCount = 0 To pipe2.Points.Count - 1
                                'for each line seg in pipe 1
                                For pointCount2 = 0 To pipe1.Points.Count - 2
                                    'see if this point is within the connection distance
                                    If nearestPointDistance(pipe2.Points(pointCount), pipe1.Points(pointCount2),
                                                                pipe1.Points(pointCount2 + 1)) <= pipeConnectionDistance Or
                                                            nearestPointDistance(pipe2.Points(pointCount), pipe1.Points(pointCount2),
                                                                pipe1.Points(pointCount2 + 1)) <= pipeConnectionDistance Then
                                        pipeFound = True
                                        Exit For
                                    End If
                                Next
                                If pipeFound Then Exit For
                            Next
                        End If
                        'if we found one then add this pipe to our pipe list
                        If pipeFound Then
                            'add pipe to the list
                            newPipe.Add(pipe1, pipe1.Handle)
                            pipe1.Assigned = True
                            foundBreak = True
                            ' Leaves the newPipe loop at once after adding to it.
                            Exit For
                        End If
                    Next
                End If
            Next
        Loop

        'now find filters that break a pipe
        For Each obj In allSymbols
            ' Filters do not seed the network. A filter only joins the break symbols when it lies
            ' on a segment of a collected pipe. The Exit For leaves only the segment loop, so a
            ' filter on several pipes is added to objs once per pipe.
            If obj.ObjectType = CsDataObjectType.CsFilter Then
                filter = obj
                For Each pipe1 In newPipe
                    For pointCount2 = 0 To pipe1.Points.Count - 2
                        'see if this point is within the connection distance
                        If nearestPointDistance(filter.Point, pipe1.Points(pointCount2),
                                                    pipe1.Points(pointCount2 + 1)) <= pipeConnectionDistance Or
                                                nearestPointDistance(filter.Point, pipe1.Points(pointCount2),
                                                    pipe1.Points(pointCount2 + 1)) <= pipeConnectionDistance Then
                            'this filter is on the pipe, so let's add it
                            objs.Add(filter)
                            Exit For
                        End If
                    Next
                Next
            End If
        Next

        ' Symbols are broken first, so the intersection pass also works on the pieces created at
        ' symbols.
        setProgress(30, "Auto Breaking Mainline Intersections...")

        'break the pipe at each symbol point
        breakPipeAtSymbols(objs, newPipe)

        setProgress(60, "Auto Breaking Mainline Intersections...")

        'break the pipe at all the intersection points
        breakPipeAtIntersections(newPipe)

        setProgress(100, "Auto Breaking Mainline Intersections...")

        closeProgress()

    End Sub

    ''' <summary>
    ''' Builds each zone in zoneList, plus each zone that only a valve names. A zone collects the
    ''' lateral pipes reached from its sprinklers, valves and drip tubing. The method then splits
    ''' those pipes at the symbols, at filters on them, and where they meet each other. Each pipe
    ''' belongs to at most one zone: the first zone in order that reaches it. Lateral pipes that no
    ''' zone reaches are left unbroken.
    ''' </summary>
    Public Sub AutoBreakLateralPipe(ByRef Document As CsDocument, ByVal zoneList As Collection)

        Dim zones As Collection
        Dim zone1 As CsZone
        Dim point As Windows.Point
        Dim pipe1 As CsPipe
        Dim totalZones As Integer
        Dim currentZone As Integer
        Dim Count As Integer
        Dim obj As CsDataObject
        Dim sprinkler As CsSprinkler
        Dim valve As CsValve
        Dim tubing As CsDripTubing
        Dim filter As CsFilter
        Dim foundBreak As Boolean
        Dim connected As Boolean

        'set the passed document so it is available to functions in the class
        doc = Document


        'initialize the zone list
        zones = New Collection

        'open the progress form
        openProgress()

        setProgress(0, "Building Zones...")

        'initialize all symbol, tubing and pipe lists
        allSymbols = New Collection
        allPipe = New Collection
        allTubing = New Collection

        'get document symbols and pipes
        GetDocumentIrrigation(True)

        '5/17/21 - New Ability to break pipes in the main actions only
        'use only lateral pipes
        Dim PipeList = New Collection
        For Each pipe As CsPipe In allPipe
            If pipe.Type = CsPipeType.Lateral Then
                PipeList.Add(pipe)
            End If
        Next
        allPipe = PipeList

        'preset the entity assigned flag
        For Each pipe As CsPipe In allPipe
            pipe.Assigned = False
        Next

        For Each tub As CsDripTubing In allTubing
            tub.Assigned = False
        Next

        'build the zone symbols and tubing lists
        For Each Count In zoneList
            zone1 = New CsZone
            ' Zones are keyed by their id as a string. Nothing catches an exception here, so a
            ' repeated id in zoneList makes Add throw.
            zone1.ZoneId = Count
            zones.Add(zone1, zone1.ZoneId)
        Next

        'build the zone symbol lists
        For Each obj In allSymbols
            Select Case obj.ObjectType
                Case CsDataObjectType.CsSprinkler
                    sprinkler = obj
                    ' Sprinklers in zone 0 or below, or in a zone not in zoneList, are left out.
                    ' Sprinklers are not filtered on ValveInHead here.
                    If sprinkler.ZoneId > 0 Then
                        Try
                            'add the object to its zone if we can - the zone might not exist
                            zones(CStr(sprinkler.ZoneId)).Symbols.Add(obj)
                        Catch ex As Exception
                        End Try
                    End If
                Case CsDataObjectType.CsValve
                    valve = obj
                    ' A valve whose zone is not in zoneList creates that zone. The zone is then
                    ' processed too, after the listed zones.
                    If valve.ZoneId > 0 Then
                        Try
                            zone1 = zones(CStr(valve.ZoneId))
                        Catch ex As Exception
                            zone1 = New CsZone
                            zone1.ZoneId = valve.ZoneId
                            zones.Add(zone1, zone1.ZoneId)
                        End Try
                        Try
                            'add the object to its zone if we can
                            zones(CStr(valve.ZoneId)).Symbols.Add(obj)
                        Catch ex As Exception
                        End Try
                    End If
            End Select
        Next

        'build the tubing lists
        For Each tubing In allTubing
            ' Tubing whose zone does not exist is skipped by the empty Catch.
            Try
                zones(CStr(tubing.ZoneId)).Tubing.Add(tubing)
            Catch ex As Exception
            End Try
        Next

        'get the total number of zones
        totalZones = zones.Count

        'add pipe's that are connected by symbols or tubing
        For Each zone1 In zones

            'update the progress
            setProgress((currentZone / totalZones) * 100,
                        "Auto Breaking Lateral Intersections - Zone " & zone1.ZoneId & "...")

            'go to the next zone
            currentZone += 1

            'collect up all pipe that are connected to the pipes in each zone via symbol
            For Each pipe1 In allPipe
                ' Pipes assigned to an earlier zone are skipped, so zone order decides which zone
                ' owns a pipe.
                If pipe1.Type = CsPipeType.Lateral And pipe1.Assigned = False Then
                    'for each symbol in the given zone
                    For Each symbol As CsDataObject In zone1.Symbols
                        Select Case symbol.ObjectType
                            Case CsDataObjectType.CsSprinkler
                                sprinkler = symbol
                                point = sprinkler.Point
                            Case CsDataObjectType.CsValve
                                valve = symbol
                                point = valve.Point
                        End Select
                        For pointCount = 0 To pipe1.Points.Count - 1
                            'see if this point is within the connection distance
                            If getDistance(pipe1.Points(pointCount), point) <= pipeConnectionDistance Or
                                getDistance(pipe1.Points(pointCount), point) <= pipeConnectionDistance Then
                                Try
                                    zone1.Pipes.Add(pipe1, pipe1.Handle)
                                    pipe1.Assigned = True
                                    Exit For
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    Next
                End If
            Next


            'collect up all the pipes that connected to the pipe via tubing
            For Each pipe1 In allPipe

                'if this pipe isn't assigned then see if it is connected
                If Not pipe1.Assigned Then

                    'see if any tubing in this zone is connected to this pipe
                    For Each tubing In zone1.Tubing

                        'see if this tubing connects to this pipe
                        If tubing.PipeConnected(pipe1) Then

                            'add the pipe to the zone if it isn't already there
                            Try
                                ' Pipes attached to this zone's drip tubing join the zone even
                                ' when no symbol touches them.
                                zone1.Pipes.Add(pipe1, pipe1.Handle)
                                pipe1.Assigned = True
                                Exit For
                            Catch ex As Exception
                            End Try

                        End If

                    Next

                End If

            Next

            'find all pipe's intersecting with our zone
            foundBreak = True
            ' Grows the zone until a pass adds nothing. A pipe hop joins only through its start or
            ' end point. Ordinary pipes join when a vertex of one lies on a segment of the other.
            Do While foundBreak

                'preset the fact that nothing was done this pass thru the loop
                foundBreak = False

                'for each lateral pipe
                For Each pipe1 In allPipe

                    'preset that we didn't find a pipe
                    connected = False

                    'if the pipe isn't assigned to a zone yet
                    If pipe1.Type = CsPipeType.Lateral And pipe1.Assigned = False Then

                        'test the pipe against any pipe that is assigned to the zone
                        For Each pipeZone As CsPipe In zone1.Pipes

                            'make sure the zone pipe is not a pipe hop
                            If pipeZone.IsPipeHop = False Then

                                'determine if the pipe lies on top of the next pipe
                                For pointCount = 0 To pipe1.Points.Count - 1

                                    For pointCount2 = 0 To pipeZone.Points.Count - 2

                                        'determine if the current point is within the connection distance of the zone pipe
                                        If nearestPointDistance(pipe1.Points(pointCount), pipeZone.Points(pointCount2),
                                                            pipeZone.Points(pointCount2 + 1)) <= pipeConnectionDistance Then

                                            'this pipe is on the zone pipe
                                            connected = True
                                            Exit For

                                        End If

                                    Next

                                    'see if the point was found to exit
                                    If connected Then Exit For

                                Next

                            Else

                                'a pipe hop, test this same condition for the endpoints
                                For pointCount = 0 To pipe1.Points.Count - 1

                                    'determine if the pipe lies on top of the next pipe
                                    If getDistance(pipe1.Points(pointCount), pipeZone.StartPoint) <= pipeConnectionDistance Or
                                    getDistance(pipe1.Points(pointCount), pipeZone.EndPoint) <= pipeConnectionDistance Then

                                        'this pipe is on the zone pipe
                                        connected = True
                                        Exit For

                                    End If

                                    'see if the point was found to exit
                                    If connected Then Exit For

                                Next

                            End If

                            'if not found check the other direction
                            If Not connected Then

                                'make sure the  pipe is not a pipe hop
                                If pipe1.IsPipeHop = False Then

                                    'determine if the pipeZone lies on top of the next pipe
                                    For pointCount = 0 To pipeZone.Points.Count - 1

                                        'for each line seg in the pipe
                                        For pointCount2 = 0 To pipe1.Points.Count - 2

                                            'determine if the current point is within the connection distance of the pipe's segment
                                            If nearestPointDistance(pipeZone.Points(pointCount), pipe1.Points(pointCount2),
                                                                pipe1.Points(pointCount2 + 1)) <= pipeConnectionDistance Then

                                                'we found a hit
                                                connected = True
                                                Exit For

                                            End If
                                        Next

                                        'see if we found the hit
                                        If connected Then Exit For

                                    Next

                                Else

                                    'if a pipe hop than test the end points
                                    For pointCount = 0 To pipeZone.Points.Count - 1

                                        'determine if the pipezone's point connects with the pipes lateral
                                        If getDistance(pipeZone.Points(pointCount), pipe1.StartPoint) <= pipeConnectionDistance Or
                                            getDistance(pipeZone.Points(pointCount), pipe1.EndPoint) <= pipeConnectionDistance Then

                                            'we found a hit
                                            connected = True
                                            Exit For

                                        End If

                                        'see if we found the hit
                                        If connected Then Exit For

                                    Next

                                End If

                            End If

                            'if we found one then add this pipe to our pipe list
                            If connected Then

                                'add pipe to the list
                                zone1.Pipes.Add(pipe1, pipe1.Handle)
                                pipe1.Assigned = True
                                foundBreak = True
                                ' Leaves the zone pipe loop right after adding to zone1.Pipes.
                                Exit For

                            End If

                        Next

                    End If

                Next

            Loop

            'now find filters that break a pipe
            For Each obj In allSymbols

                ' Only the straight line from a pipe's start to its end is tested, not each
                ' segment. A filter is added to a zone at most once, but it can join several
                ' zones.
                If obj.ObjectType = CsDataObjectType.CsFilter Then

                    filter = obj
                    For Each pipe1 In zone1.Pipes

                        'see if pipe is in line with filter
                        If getDistance(filter.Point, pipe1.StartPoint) <= pipeConnectionDistance Or
                            getDistance(filter.Point, pipe1.EndPoint) <= pipeConnectionDistance Or
                            nearestPointDistance(filter.Point, pipe1.StartPoint, pipe1.EndPoint) <= pipeConnectionDistance Then

                            'this filter is on the pipe, so let's add it
                            Try
                                zone1.Symbols.Add(filter)
                                Exit For
                            Catch ex As Exception
                            End Try

                        End If

                    Next

                End If

            Next

            'break the pipe at each symbol point
            breakPipeAtSymbols(zone1.Symbols, zone1.Pipes)

            'break the pipe at all the intersection points
            breakPipeAtIntersections(zone1.Pipes)

            ' With 3 zones, progress shows 0, 33.3 and 66.7 before each zone and 33.3, 66.7 and
            ' 100 after it. With no zones the loop body never runs, so there is no division by
            ' zero. Pieces made by the breaks are not put in allPipe. Their source pipes are
            ' assigned to this zone, so later zones never test them.
            setProgress((currentZone / totalZones) * 100,
                        "Auto Breaking Lateral Intersections - Zone " & zone1.ZoneId & "...")

        Next

        closeProgress()

    End Sub

    'it needs to get the pipe hops for this as when you are creating detail, it may not be a detail level list
    Private Function GetDocumentIrrigation(ByVal GetPipeHops As Boolean)
        ' Appends the irrigation objects on the active sheet to allSymbols, allPipe and allTubing.
        ' It never clears them, so every caller resets the three lists first. Entities without a
        ' data object are skipped. With GetPipeHops, arcs that carry a pipe go into allPipe, so
        ' callers treat pipe hops as pipes.
        For Each myEntity As CsEntity In doc.Entities
            If myEntity.SheetNumber = doc.ActiveSheetNumber Then
                Select Case (myEntity.EntityType)
                    Case "CsSymbolReference"
                        Dim sym As CsSymbolReference
                        sym = myEntity
                        'collect the irrigation symbol data
                        If Not (sym.DataObject Is Nothing) Then
                            ' Only these five symbol types are kept; other data objects on symbol
                            ' references are ignored.
                            Select Case myEntity.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    allSymbols.Add(myEntity.DataObject)
                                Case CsDataObjectType.CsWaterSource
                                    allSymbols.Add(myEntity.DataObject)
                                Case CsDataObjectType.CsBackflow
                                    allSymbols.Add(myEntity.DataObject)
                                Case CsDataObjectType.CsValve
                                    allSymbols.Add(myEntity.DataObject)
                                Case CsDataObjectType.CsFilter
                                    allSymbols.Add(myEntity.DataObject)
                            End Select
                        End If
                    Case "CsPolyline"
                        Dim poly As CsPolyline
                        poly = myEntity
                        'collect the pipe and tubing data
                        If Not (poly.DataObject Is Nothing) Then
                            Select Case poly.DataObject.ObjectType
                                Case CsDataObjectType.CsPipe
                                    allPipe.Add(poly.DataObject)
                                Case CsDataObjectType.CsDripTubing
                                    allTubing.Add(poly.DataObject)
                            End Select
                        End If
                    Case "CsArc"
                        If GetPipeHops Then
                            Dim arc As CsArc
                            arc = myEntity
                            'collect the pipe hop data
                            If Not (arc.DataObject Is Nothing) Then
                                Select Case arc.DataObject.ObjectType
                                    Case CsDataObjectType.CsPipe
                                        allPipe.Add(arc.DataObject)
                                End Select
                            End If
                        End If
                End Select
            End If
        Next
    End Function

    ''' <summary>
    ''' Splits pipes wherever a symbol point lies on them, first at an existing inner vertex, then
    ''' part way along a segment. Pipe hops are skipped. pipes is changed in place: each broken pipe
    ''' is removed and its two pieces appended, and in the drawing the old polyline is deleted and
    ''' the pieces added.
    ''' </summary>
    Private Sub breakPipeAtSymbols(ByRef symbols As Collection, ByRef pipes As Collection)

        Dim point As Windows.Point
        Dim pipe1 As CsPipe
        Dim Count As Integer
        Dim pipeCount As Integer
        Dim obj As CsDataObject
        Dim sprinkler As CsSprinkler
        Dim waterSource As CsWaterSource
        Dim backflow As CsBackflow
        Dim valve As CsValve
        Dim filter As CsFilter
        Dim foundBreak As Boolean
        Dim poly1 As CsPolyline
        Dim poly2 As CsPolyline
        Dim poly3 As CsPolyline
        Dim retVal As Object

        'find pipe intersecting with a symbol in the pipe line 
        foundBreak = False
        Do While Not foundBreak
            foundBreak = True
            'cycle thru the symbols to look for intersections
            For Each obj In symbols
                Select Case obj.ObjectType
                    Case CsDataObjectType.CsSprinkler
                        sprinkler = obj
                        point = sprinkler.Point
                    Case CsDataObjectType.CsWaterSource
                        waterSource = obj
                        point = waterSource.Point
                    Case CsDataObjectType.CsBackflow
                        backflow = obj
                        point = backflow.Point
                    Case CsDataObjectType.CsValve
                        valve = obj
                        point = valve.Point
                    Case CsDataObjectType.CsFilter
                        filter = obj
                        point = filter.Point
                End Select
                'see if the pipe hits the symbol
                For pipeCount = 1 To pipes.Count
                    'initialize the local pipe object
                    pipe1 = pipes(pipeCount)
                    'see if the point is on a pipe
                    If pipe1.IsPipeHop = False Then
                        poly1 = pipe1.ParentEntity
                        'see if the symbol touches an inner point of the pipe
                        For pointCount = 1 To pipe1.Points.Count - 2
                            If getDistance(pipe1.Points(pointCount), point) <= pipeConnectionDistance Then
                                'break the pipe at this point
                                poly2 = poly1.Clone(doc)
                                poly2.Points.Clear()
                                For Count = 0 To pointCount
                                    poly2.Points.Add(poly1.Points(Count))
                                Next
                                poly3 = poly1.Clone(doc)
                                poly3.Points.Clear()
                                For Count = pointCount To poly1.Points.Count - 1
                                    poly3.Points.Add(poly1.Points(Count))
                                Next
                                'delete the old pline
                                poly1.Delete(False)
                                'add the new entities into the doc
                                addEntityToEntitiesCollection(poly2, doc.Entities)
                                addEntityToEntitiesCollection(poly3, doc.Entities)
                                'update the lines
                                poly2.Update(CsUpdateType.Redraw)
                                poly3.Update(CsUpdateType.Redraw)
                                'collect up the new pipe
                                pipes.Remove(pipeCount)
                                pipes.Add(poly2.DataObject)
                                pipes.Add(poly3.DataObject)
                                foundBreak = False
                                Exit For
                            End If
                        Next
                    End If
                Next
                'see if the pipe hits the symbol
                For pipeCount = 1 To pipes.Count
                    'initialize the local pipe object
                    pipe1 = pipes(pipeCount)
                    'see if the point is on a pipe
                    If pipe1.IsPipeHop = False Then
                        poly1 = pipe1.ParentEntity
                        'see if the symbol touches the pipe
                        For pointCount = 0 To pipe1.Points.Count - 2
                            'get the nearest point on the other pipe
                            If nearestPointDistance(point, pipe1.Points(pointCount), pipe1.Points(pointCount + 1)) <=
                                pipeConnectionDistance Then
                                'if the symbol is not on the points of the break line
                                If getDistance(point, pipe1.Points(pointCount)) > pipeConnectionDistance And
                                    getDistance(point, pipe1.Points(pointCount + 1)) > pipeConnectionDistance Then
                                    'get the point on the line
                                    retVal = nearestPointOnSegment(point, pipe1.Points(pointCount), pipe1.Points(pointCount + 1))
                                    'if the the nearest point is on the polyline
                                    If Not retVal Is Nothing Then
                                        'break the pipe at this point
                                        poly2 = poly1.Clone(doc)
                                        poly2.Points.Clear()
                                        For Count = 0 To pointCount
                                            poly2.Points.Add(poly1.Points(Count))
                                        Next
                                        ' retVal was checked above, so the fallback point is never
                                        ' used. The new point S ends the first piece and starts
                                        ' the second: ...,P(k),S and S,P(k+1),...
                                        poly2.Points.Add(If(retVal, New Windows.Point))
                                        poly3 = poly1.Clone(doc)
                                        poly3.Points.Clear()
                                        poly3.Points.Add(If(retVal, New Windows.Point))
                                        For Count = pointCount + 1 To poly1.Points.Count - 1
                                            poly3.Points.Add(poly1.Points(Count))
                                        Next
                                        'delete the old pline
                                        poly1.Delete(False)
                                        'add the new entities into the doc
                                        addEntityToEntitiesCollection(poly2, doc.Entities)
                                        addEntityToEntitiesCollection(poly3, doc.Entities)
                                        'update the lines
                                        poly2.Update(CsUpdateType.Redraw)
                                        poly3.Update(CsUpdateType.Redraw)
                                        'collect up the new pipe
                                        pipes.Remove(pipeCount)
                                        pipes.Add(poly2.DataObject)
                                        pipes.Add(poly3.DataObject)
                                        foundBreak = False
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Next
        Loop

    End Sub

    ''' <summary>
    ''' Splits the pipes in the list against one another until a whole pass makes no break. Pipe
    ''' hops are never split, though other pipes can still be split where they meet a hop. The list
    ''' is changed in place: each broken pipe is replaced by its two pieces.
    ''' </summary>
    Private Sub breakPipeAtIntersections(ByRef pipes As Collection)

        Dim pipeCount As Integer
        Dim pipe1 As CsPipe
        Dim foundBreak As Boolean

        'find pipe intersecting with other pipes
        foundBreak = False
        Do While Not foundBreak
            foundBreak = True
            ' The upper bound is read once when the For starts. breakPipe appends two pieces
            ' before the old entry is removed here, so each break grows the list by one and the
            ' index stays in range.
            For pipeCount = 1 To pipes.Count
                'initialize the local pipe object
                pipe1 = pipes(pipeCount)
                If pipe1.IsPipeHop = False Then
                    'if the pipe was broken
                    If breakPipe(pipe1, pipes) Then
                        'remove the pipe from the pipe list because it has been broken
                        pipes.Remove(pipeCount)
                        ' Another full pass is needed because the new pieces sit at the end of the
                        ' list and may still meet other pipes.
                        foundBreak = False
                    End If
                End If
            Next
        Loop

    End Sub

    'search for the break of 2 pipes
    Private Function breakPipe(ByRef pipe As CsPipe, ByRef pipes As Collection) As Boolean
        ' Finds the first place where pipe touches or crosses another pipe in pipes and splits it
        ' there into two polylines. The old polyline is deleted from the drawing and both pieces
        ' are appended to pipes; removing the old entry is left to the caller. Returns False when
        ' nothing qualifies, with the drawing unchanged.
        Dim poly1 As CsPolyline
        Dim poly2 As CsPolyline
        Dim poly3 As CsPolyline
        Dim pt1 As Windows.Point
        Dim pt2 As Windows.Point
        Dim pipeCount As Integer
        Dim Count As Integer
        Dim pipe2 As CsPipe
        Dim pt3 As Windows.Point
        Dim pt4 As Windows.Point
        Dim point As Object

        poly1 = pipe.ParentEntity
        For pipeCount = 1 To pipes.Count
            pipe2 = pipes(pipeCount)
            ' Handles are compared so a pipe is never tested against itself.
            If pipe.Handle <> pipe2.Handle Then
                'Test this pipe segment against all other pipe segments
                For pointCount = 0 To pipe.Points.Count - 2
                    ' The vertex tests below never test the pipe's own first point or its last
                    ' point. A run that only ends on another pipe is therefore not split here; the
                    ' other run is split at that spot when its own turn comes in
                    ' breakPipeAtIntersections.
                    pt1 = pipe.Points(pointCount)
                    pt2 = pipe.Points(pointCount + 1)
                    For pointCount2 = 0 To pipe2.Points.Count - 2
                        pt3 = pipe2.Points(pointCount2)
                        pt4 = pipe2.Points(pointCount2 + 1)
                        'If this point is not the 1st point, test the nearest point check
                        'after this with the other check before this point, since this point
                        'alrready tested from the last point
                        If pointCount <> 0 Then
                            'Is this segment either point on the other point run
                            If nearestPointDistance(pt1, pt3, pt4) <= pipeConnectionDistance Then
                                'break the pipe at this point
                                poly2 = poly1.Clone(doc)
                                poly2.Points.Clear()
                                ' This splits at vertex pointCount, which both pieces share. With
                                ' points P0 to P3 and pointCount = 1, the pieces are P0,P1 and
                                ' P1,P2,P3.
                                For Count = 0 To pointCount
                                    poly2.Points.Add(poly1.Points(Count))
                                Next
                                poly3 = poly1.Clone(doc)
                                poly3.Points.Clear()
                                For Count = pointCount To poly1.Points.Count - 1
                                    poly3.Points.Add(poly1.Points(Count))
                                Next
                                'delete the old pline
                                poly1.Delete(False)
                                'add the new entities into the doc
                                addEntityToEntitiesCollection(poly2, doc.Entities)
                                addEntityToEntitiesCollection(poly3, doc.Entities)
                                'update the lines
                                poly2.Update(CsUpdateType.Redraw)
                                poly3.Update(CsUpdateType.Redraw)
                                'collect up the new pipe
                                pipes.Add(poly2.DataObject)
                                pipes.Add(poly3.DataObject)
                                ' Only one break is made per call. The caller removes the old
                                ' entry and repeats its pass, so the new pieces are tested in
                                ' turn.
                                Return True
                            End If
                        End If
                        'If this point is not the last point, test the nearest point check
                        '*AFTER* this point, since this point alrready tested from the last point
                        If pointCount <> pipe.Points.Count - 2 Then
                            '*AFTER* this point
                            'Is this segment either point on the other point run
                            If nearestPointDistance(pt2, pt3, pt4) <= pipeConnectionDistance Then
                                'break the pipe at this point
                                poly2 = poly1.Clone(doc)
                                poly2.Points.Clear()
                                ' Here the shared vertex is pointCount + 1. With P0 to P3 and
                                ' pointCount = 1, the pieces are P0,P1,P2 and P2,P3.
                                For Count = 0 To pointCount + 1
                                    poly2.Points.Add(poly1.Points(Count))
                                Next
                                poly3 = poly1.Clone(doc)
                                poly3.Points.Clear()
                                For Count = pointCount + 1 To poly1.Points.Count - 1
                                    poly3.Points.Add(poly1.Points(Count))
                                Next
                                'delete the old pline
                                poly1.Delete(False)
                                'add the new entities into the doc
                                addEntityToEntitiesCollection(poly2, doc.Entities)
                                addEntityToEntitiesCollection(poly3, doc.Entities)
                                'update the lines
                                poly2.Update(CsUpdateType.Redraw)
                                poly3.Update(CsUpdateType.Redraw)
                                'collect up the new pipe
                                pipes.Add(poly2.DataObject)
                                pipes.Add(poly3.DataObject)
                                Return True
                            End If
                        End If
                        'so not break at the points, see if the whole segment intersects
                        point = Nothing
                        ' Pipe hops are never tested for a crossing. Only their points lying on
                        ' this segment can cause a split.
                        If Not pipe2.IsPipeHop Then
                            point = lineIntersectionPoint(pt1, pt2, pt3, pt4)
                        End If
                        ' With no crossing, an end of the other segment that lies on this one
                        ' marks a tee. A point within the connection distance of pt1 or pt2 is
                        ' dropped, because a split there would leave a segment no longer than the
                        ' connection distance.
                        If point Is Nothing Then
                            'if the start pt3 of the other segment is on the pt1, pt2 segment
                            If nearestPointDistance(pt3, pt1, pt2) <= pipeConnectionDistance Then
                                'get the nearest point on the the pt1, pt2 segment
                                point = nearestPointOnSegment(pt3, pt1, pt2)
                                'if the the nearest point is on the polyline
                                If point IsNot Nothing Then
                                    'drop the point if it is too close to the segment ends
                                    If getDistance(point, pt1) <= pipeConnectionDistance Or
                                        getDistance(point, pt2) <= pipeConnectionDistance Then
                                        point = Nothing
                                    End If
                                End If
                            End If
                            'if the end pt4 of the other segment is on the pt1, pt2 segment
                            If nearestPointDistance(pt4, pt1, pt2) <= pipeConnectionDistance Then
                                'get the nearest point on the the pt1, pt2 segment
                                point = nearestPointOnSegment(pt4, pt1, pt2)
                                'if the the nearest point is on the polyline
                                If point IsNot Nothing Then
                                    'drop the point if it is too close to the segment ends
                                    If getDistance(point, pt1) <= pipeConnectionDistance Or
                                        getDistance(point, pt2) <= pipeConnectionDistance Then
                                        point = Nothing
                                    End If
                                End If
                            End If
                        Else
                            'make sure the point is not to close to the start or end of the segment since
                            'we already did this test above
                            If getDistance(point, pt1) <= pipeConnectionDistance Or
                                getDistance(point, pt2) <= pipeConnectionDistance Then
                                'we are done with this search since it has already been done above
                                point = Nothing
                            End If
                        End If
                        If Not point Is Nothing Then
                            'break the pipe at this point
                            poly2 = poly1.Clone(doc)
                            poly2.Points.Clear()
                            For Count = 0 To pointCount
                                poly2.Points.Add(poly1.Points(Count))
                            Next
                            ' point is already known not to be Nothing, so the New Windows.Point
                            ' fallback is never used; the If only turns the Object into a Point.
                            ' With P0 to P3, pointCount = 1 and split point S, the pieces are
                            ' P0,P1,S and S,P2,P3.
                            poly2.Points.Add(If(point, New Windows.Point))
                            poly3 = poly1.Clone(doc)
                            poly3.Points.Clear()
                            poly3.Points.Add(If(point, New Windows.Point))
                            For Count = pointCount + 1 To poly1.Points.Count - 1
                                poly3.Points.Add(poly1.Points(Count))
                            Next
                            'delete the old pline
                            poly1.Delete(False)
                            'add the new entities into the doc
                            addEntityToEntitiesCollection(poly2, doc.Entities)
                            addEntityToEntitiesCollection(poly3, doc.Entities)
                            'update the lines
                            poly2.Update(CsUpdateType.Redraw)
                            poly3.Update(CsUpdateType.Redraw)
                            'collect up the new pipe
                            pipes.Add(poly2.DataObject)
                            pipes.Add(poly3.DataObject)
                            Return True
                        End If
                    Next
                Next
            End If
        Next
        Return False

    End Function

End Class
