' Models a lighting transformer that loads and saves its catalog record through ADODB, writes
' itself to a binary project stream, and computes the low-voltage wire network it feeds. Calculate
' does most of the work. It numbers wire ends into shared nodes by proximity and balances fixture
' wattage across the wires to find each wire's load and flow direction. It then traces each
' fixture's path back to the transformer, optionally upsizes wire through sizeWireBranch, and
' groups wires into zones. ConnectingWire and Fixtures must be filled before Calculate runs, and
' the voltage-drop properties read the results it leaves on the fixtures.
Imports ADODB
Imports System.ComponentModel
Imports System.Management
Imports System.Windows.Controls
Imports System.Windows.Media


''' <summary>
''' Extends CsDataObject with transformer ratings, pricing fields and the wire network state that
''' Calculate fills in.
''' </summary>
Public Class CsTransformer
    Inherits CsDataObject

    ''' <summary>
    ''' LoadRecord fills this from TransformerManufacturers and falls back to an empty string when
    ''' that lookup fails.
    ''' </summary>
    Public ManufacturerName As String = ""
    Public ManufacturerKey As String = ""
    Public DescriptionID As String = ""
    Public Symbol As String
    ''' <summary>
    ''' Rated capacity; Calculate adds a warning when the summed Lamp wattage of the attached
    ''' fixtures exceeds it.
    ''' </summary>
    Public Wattage As Double
    ''' <summary>
    ''' Supply voltage; it is the divisor that turns a wire's wattage into current in the
    ''' voltage-drop formula.
    ''' </summary>
    Public Voltage As Integer
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""

    ''' <summary>
    ''' Calculate rebuilds this with one CsLightingZone for each wire flagged
    ''' IsConnectedToTransformer.
    ''' </summary>
    Friend Zones As New Collection
    ''' <summary>
    ''' The transformer's connection point; Calculate gives it ID 1 and marks it as the network
    ''' input.
    ''' </summary>
    Friend Node As New CsWireNode
    ''' <summary>
    ''' Holds node clones keyed by their ID as text, so Nodes(CStr(id)) finds the entry for a wire
    ''' end.
    ''' </summary>
    Friend Nodes As New Collection
    ''' <summary>
    ''' Calculate reads the wires here and the fixtures below; both must be populated before it
    ''' runs.
    ''' </summary>
    Friend ConnectingWire As New Collection
    Friend Fixtures As New Collection

    Public Sub New()
        ' Mirrors DataVisual vertically about its origin.
        DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub

    ' Symbol Reference
    Private pSymRef As CsSymbolReference
    ''' <summary>
    ''' Detaches DataVisual from the previous symbol's EntityVisual before attaching it to the new
    ''' one.
    ''' </summary>
    Public Property SymbolReference As CsSymbolReference
        Set(value As CsSymbolReference)
            If pSymRef IsNot Nothing Then pSymRef.EntityVisual.Children.Remove(DataVisual)
            pSymRef = value
            ' Setting Nothing throws at pSymRef.EntityVisual; the exception is discarded, which
            ' leaves DataVisual detached.
            Try
                pSymRef.EntityVisual.Children.Add(DataVisual)
            Catch ex As Exception

            End Try
        End Set
        Get
            Return pSymRef
        End Get
    End Property

    ''' <summary>
    ''' Calculate sets this on its early exits and does not clear it otherwise.
    ''' </summary>
    Friend FailureMessage As String = ""
    ''' <summary>
    ''' Calculate appends its warnings here without clearing earlier text.
    ''' </summary>
    Friend Warnings As String = ""

    ''' <summary>
    ''' Fills this object from the Transformers row whose Key matches; when no row exists it returns
    ''' False and leaves the fields unchanged.
    ''' </summary>
    Public Function LoadRecord(ByVal FixtureKey As String) As Boolean
        Dim sSQL As String
        Dim TransformerRecordSet As New ADODB.Recordset

        ' Single quotes are doubled so that a key containing an apostrophe stays inside the SQL
        ' string literal.
        sSQL = "SELECT * FROM Transformers WHERE Key = '" & Replace(FixtureKey, "'", "''") & "'"
        TransformerRecordSet.Open(sSQL, liConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' A forward-only read of a missing key opens at EOF, which takes the False branch.
        If Not TransformerRecordSet.EOF And Not TransformerRecordSet.BOF Then
            Key = TransformerRecordSet.Fields("Key").Value
            Description = TransformerRecordSet.Fields("Description").Value
            ManufacturerKey = TransformerRecordSet.Fields("ManufacturerKey").Value
            Dim lookup As ADODB.Recordset = Nothing
            Try
                ' If no manufacturer row matches, reading Fields(0) at EOF throws and the name
                ' becomes empty; the Finally block closes the lookup either way.
                lookup = liConn.Execute("SELECT Name FROM TransformerManufacturers WHERE Key = '" & Replace(ManufacturerKey, "'", "''") & "'")
                ManufacturerName = lookup.Fields(0).Value
            Catch ex As Exception
                ManufacturerName = ""
            Finally
                If lookup IsNot Nothing Then lookup.Close()
            End Try
            SymbolLabel = TransformerRecordSet.Fields("SymbolLabel").Value
            Symbol = TransformerRecordSet.Fields("Symbol").Value
            Color = convStringToMediaColor(TransformerRecordSet.Fields("Color").Value)
            Wattage = TransformerRecordSet.Fields("Wattage").Value
            Voltage = TransformerRecordSet.Fields("Voltage").Value
            ListPrice = TransformerRecordSet.Fields("ListPrice").Value
            DiscountRate = TransformerRecordSet.Fields("DiscountRate").Value
            LaborRate = TransformerRecordSet.Fields("LaborRate").Value
            EquipmentCode = TransformerRecordSet.Fields("EquipmentCode").Value
            PartNumber = TransformerRecordSet.Fields("PartNumber").Value
            SupplierCode = TransformerRecordSet.Fields("SupplierCode").Value
            TiedAssembly = TransformerRecordSet.Fields("TiedAssembly").Value
            TransformerRecordSet.Close()
            Return True
        Else
            TransformerRecordSet.Close()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the largest rated-minus-calculated voltage over the attached fixtures. It starts at
    ''' 0, so it returns 0 when there are no fixtures or when no drop is positive. The result is
    ''' meaningful only after Calculate has set CalculatedVoltage.
    ''' </summary>
    Public ReadOnly Property HighestVoltageDrop As Double
        Get
            Dim tmpvoltagedrop As Double, highestdrop As Double
            For Each ConnectedFixture As CsFixture In Fixtures
                tmpvoltagedrop = ConnectedFixture.Voltage - ConnectedFixture.CalculatedVoltage
                If tmpvoltagedrop > highestdrop Then highestdrop = tmpvoltagedrop
            Next
            Return highestdrop
        End Get
    End Property

    Public ReadOnly Property LowestVoltageDrop As Double
        Get
            Dim tmpvoltagedrop As Double, lowestdrop As Double
            ' Seeded from the first fixture (Collection is 1-based) so that a smallest value above
            ' 0 can still be returned; the result is 0 when there are no fixtures.
            If Fixtures.Count > 0 Then lowestdrop = Fixtures(1).Voltage - Fixtures(1).CalculatedVoltage
            For Each ConnectedFixture As CsFixture In Fixtures
                tmpvoltagedrop = ConnectedFixture.Voltage - ConnectedFixture.CalculatedVoltage
                If tmpvoltagedrop < lowestdrop Then lowestdrop = tmpvoltagedrop
            Next
            Return lowestdrop
        End Get
    End Property

    ''' <summary>
    ''' Sums Lamp.Wattage over each attached fixture.
    ''' </summary>
    Public ReadOnly Property TotalWattage As Double
        Get
            Dim tmptotalwattage As Double
            For Each ConnectedFixture As CsFixture In Fixtures
                tmptotalwattage += ConnectedFixture.Lamp.Wattage
            Next
            Return tmptotalwattage
        End Get
    End Property

    ''' <summary>
    ''' WireUsedForSizing lists the available wire sizes; when automatic sizing is on, every wire is
    ''' reset to its first item.
    ''' </summary>
    Public Sub Calculate(ByRef WireUsedForSizing As Collection)

        If Fixtures.Count = 0 Then
            FailureMessage = "No fixtures attached to the network."
            Exit Sub
        End If

        If ConnectingWire.Count = 0 Then
            FailureMessage = "No wire attached."
            Exit Sub
        End If

        Dim tmpwire As CsWire
        Dim tmpwire2 As CsWire
        Dim tmpfix As CsFixture
        Dim tmpnode As CsWireNode
        Dim connectingwirecollection As Collection
        Dim lastassignedwirenumber As Integer = 1
        Dim handledtmpwire As Boolean
        Dim i As Integer
        Dim NumberOfWires As Integer
        Dim FromNode As Integer
        Dim TotalBranchVoltageDrop As Double
        Dim tmpbreaker As CsLightingZone
        Dim tmpwire4 As CsWire
        Dim ZoneNumber As Integer
        Dim WireDistance As Double
        Dim CheckNodesAt As Double

        ' Wire ends closer together than this distance are treated as the same point in all the
        ' numbering below.
        WireDistance = GetWireConnectionDistance()
        ' IDs are handed out in sequence from 1. The transformer always takes 1, so path tracing
        ' can stop when it reaches Node.ID.
        Node.ID = lastassignedwirenumber
        Node.IsInput = True
        lastassignedwirenumber += 1

        ' Nodes holds clones keyed by the ID as text, so flags set later go on these entries, not
        ' on the wire ends. Nodes is emptied first so a repeated run starts fresh.
        Nodes.Clear()
        Nodes.Add(Node.Clone, Node.ID)

        ' Clears the marks left by any earlier run so the numbering and fixture passes start with
        ' everything unassigned.
        For Each tmpwire In ConnectingWire
            tmpwire.Assigned = False
            tmpwire.StartNode.Connected = False
            tmpwire.EndNode.Connected = False
        Next

        For Each tmpfix In Fixtures
            tmpfix.Assigned = False
        Next

        'Assign numbers to the start and end nodes of wire attached to the transformer
        For Each tmpwire In ConnectingWire
            ' A wire touching the transformer shares ID 1 at that end and gets a fresh ID at its
            ' far end. If both ends are within reach, only the start end is taken as the
            ' transformer end.
            If getDistance(tmpwire.StartNode.Point, Node.Point) <= WireDistance Then
                tmpwire.StartNode.ID = Node.ID
                tmpwire.EndNode.ID = lastassignedwirenumber

                lastassignedwirenumber += 1
                tmpwire.Assigned = True
                Nodes.Add(tmpwire.EndNode.Clone, tmpwire.EndNode.ID)
            ElseIf getDistance(tmpwire.EndNode.Point, Node.Point) <= WireDistance Then
                tmpwire.EndNode.ID = Node.ID
                tmpwire.StartNode.ID = lastassignedwirenumber

                lastassignedwirenumber += 1
                tmpwire.Assigned = True
                Nodes.Add(tmpwire.StartNode.Clone, tmpwire.StartNode.ID)
            End If
        Next

        'Find the start and end nodes of wire connected to existing wire and assign numbers
        For Each tmpwire In ConnectingWire
            ' Matching is done only against wires already numbered, including those numbered
            ' earlier in this pass. The loop does not stop at the first hit, so the last matching
            ' wire's ID wins.
            If Not tmpwire.Assigned Then
                handledtmpwire = False
                For Each tmpwire2 In ConnectingWire
                    If tmpwire2.Assigned Then
                        If getDistance(tmpwire.StartNode.Point, tmpwire2.StartNode.Point) <= WireDistance Then
                            tmpwire.StartNode.ID = tmpwire2.StartNode.ID
                            handledtmpwire = True
                        ElseIf getDistance(tmpwire.StartNode.Point, tmpwire2.EndNode.Point) <= WireDistance Then
                            tmpwire.StartNode.ID = tmpwire2.EndNode.ID
                            handledtmpwire = True
                        End If
                    End If
                Next

                ' With no numbered neighbor within reach, this end starts a new node.
                If Not handledtmpwire Then
                    tmpwire.StartNode.ID = lastassignedwirenumber
                    lastassignedwirenumber += 1
                End If

                ' When the ID is shared it is already in Nodes, so Add throws on the duplicate key
                ' and the first clone stored for that ID is kept.
                Try
                    Nodes.Add(tmpwire.StartNode.Clone, tmpwire.StartNode.ID)
                Catch ex As Exception

                End Try

                handledtmpwire = False

                For Each tmpwire2 In ConnectingWire
                    If tmpwire2.Assigned Then
                        If getDistance(tmpwire.EndNode.Point, tmpwire2.StartNode.Point) <= WireDistance Then
                            tmpwire.EndNode.ID = tmpwire2.StartNode.ID
                            handledtmpwire = True
                        ElseIf getDistance(tmpwire.EndNode.Point, tmpwire2.EndNode.Point) <= WireDistance Then
                            tmpwire.EndNode.ID = tmpwire2.EndNode.ID
                            handledtmpwire = True
                        End If
                    End If
                Next

                If Not handledtmpwire Then
                    tmpwire.EndNode.ID = lastassignedwirenumber
                    lastassignedwirenumber += 1
                End If

                Try
                    Nodes.Add(tmpwire.EndNode.Clone, tmpwire.EndNode.ID)
                Catch ex As Exception

                End Try

                tmpwire.Assigned = True
            End If
        Next


        ' Each fixture attaches to the first wire end within reach. That node becomes an output
        ' carrying the fixture's wattage, and the wattages add up when several fixtures share a
        ' node.
        For Each tmpfix In Fixtures
            For Each tmpwire In ConnectingWire
                If getDistance(tmpfix.Node.Point, tmpwire.StartPoint) <= WireDistance Then
                    tmpfix.Node.ID = tmpwire.StartNode.ID
                    Nodes(CStr(tmpfix.Node.ID)).IsOutput = True
                    Nodes(CStr(tmpfix.Node.ID)).OutputWattage += tmpfix.Wattage
                    Exit For
                ElseIf getDistance(tmpfix.Node.Point, tmpwire.EndPoint) <= WireDistance Then
                    tmpfix.Node.ID = tmpwire.EndNode.ID
                    Nodes(CStr(tmpfix.Node.ID)).IsOutput = True
                    Nodes(CStr(tmpfix.Node.ID)).OutputWattage += tmpfix.Wattage
                    Exit For
                End If
            Next
        Next


        ' Records the keys of the wires that meet at each node.
        For Each tmpnode In Nodes
            For Each tmpwire In ConnectingWire
                If tmpwire.StartNode.ID = tmpnode.ID Or tmpwire.EndNode.ID = tmpnode.ID Then
                    tmpnode.ConnectingWireKeys.Add(tmpwire.Key)
                End If
            Next
        Next

        OpenProgress()
        ' Direction 0 means power flows from StartNode to EndNode, and 1 means the reverse; every
        ' wire starts at 0 W flowing from start to end.
        For Each tmpwire In ConnectingWire
            tmpwire.Direction = 0
            tmpwire.Wattage = 0
        Next

        ' This large seed makes the balancing loop run at least once.
        CheckNodesAt = 99999999
        Dim WattsDropped As Double

        'Running the code to determine the actual wattage on each wire
        Do While CheckNodesAt > 0.001
            ' Tracks the largest WattsDropped seen in this pass, starting from 0; the loop ends
            ' once a full pass leaves it at no more than 0.001.
            CheckNodesAt = 0
            For Each tmpnode In Nodes
                connectingwirecollection = New Collection
                For Each tmpwire In ConnectingWire
                    If tmpwire.StartNode.ID = tmpnode.ID Or tmpwire.EndNode.ID = tmpnode.ID Then
                        connectingwirecollection.Add(tmpwire, tmpwire.Handle)
                    End If
                Next

                Dim FromTotal As Double = 0
                Dim ToTotal As Double = 0
                ' FromTotal sums the power flowing into this node and ToTotal the power flowing
                ' out of it, judged from each wire's Direction and which of its ends is this node.
                For Each tmpwire In connectingwirecollection
                    If tmpwire.StartNode.ID = tmpnode.ID Then
                        If tmpwire.Direction = 0 Then
                            ToTotal += tmpwire.Wattage
                        Else
                            FromTotal += tmpwire.Wattage
                        End If
                    ElseIf tmpwire.EndNode.ID = tmpnode.ID Then
                        If tmpwire.Direction = 0 Then
                            FromTotal += tmpwire.Wattage
                        Else
                            ToTotal += tmpwire.Wattage
                        End If
                    End If
                Next

                ' The input node is never balanced, so the transformer supplies whatever the
                ' network draws.
                If tmpnode.IsInput Then
                    'Do nothing
                ElseIf tmpnode.IsOutput Then


                    ' The deficit (fixture load plus outflow minus inflow) is split equally over
                    ' the node's wires, which raises inflow and lowers outflow. For example, a 20
                    ' W fixture node on one 0 W incoming wire gets WattsDropped 20, so that wire
                    ' carries 20 W. A pass-through node then sees 20 W out and 0 W in over two
                    ' wires, giving 10 W each, and repeated passes converge toward 20 W on both.
                    WattsDropped = (tmpnode.OutputWattage + ToTotal - FromTotal) / connectingwirecollection.Count



                    For Each tmpwire In connectingwirecollection
                        If tmpwire.StartNode.ID = tmpnode.ID Then
                            If tmpwire.Direction = 0 Then
                                tmpwire.Wattage += WattsDropped * -1
                            Else
                                tmpwire.Wattage += WattsDropped
                            End If
                        ElseIf tmpwire.EndNode.ID = tmpnode.ID Then
                            If tmpwire.Direction = 0 Then
                                tmpwire.Wattage += WattsDropped
                            Else
                                tmpwire.Wattage += WattsDropped * -1
                            End If
                        End If

                        ' A wire pushed below zero is really flowing the other way, so the code
                        ' keeps the magnitude and flips Direction.
                        If tmpwire.Wattage < 0 Then
                            tmpwire.Wattage = Math.Abs(tmpwire.Wattage)
                            If tmpwire.Direction = 0 Then tmpwire.Direction = 1 Else tmpwire.Direction = 0
                        End If
                    Next
                    If WattsDropped > CheckNodesAt Then CheckNodesAt = WattsDropped
                Else

                    ' A pass-through node has no load of its own, so only its in/out imbalance is
                    ' spread over its wires.
                    WattsDropped = (ToTotal - FromTotal) / connectingwirecollection.Count

                    For Each tmpwire In connectingwirecollection
                        If tmpwire.StartNode.ID = tmpnode.ID Then
                            If tmpwire.Direction = 0 Then
                                tmpwire.Wattage += WattsDropped * -1
                            Else
                                tmpwire.Wattage += WattsDropped
                            End If
                        ElseIf tmpwire.EndNode.ID = tmpnode.ID Then
                            If tmpwire.Direction = 0 Then
                                tmpwire.Wattage += WattsDropped
                            Else
                                tmpwire.Wattage += WattsDropped * -1
                            End If
                        End If

                        If tmpwire.Wattage < 0 Then
                            tmpwire.Wattage = Math.Abs(tmpwire.Wattage)
                            If tmpwire.Direction = 0 Then tmpwire.Direction = 1 Else tmpwire.Direction = 0
                        End If
                    Next
                    If WattsDropped > CheckNodesAt Then CheckNodesAt = WattsDropped

                End If
            Next
        Loop


        NumberOfWires = 0

        'Loop for fixtures to find the wire connecting the fixture to the transformer
        For Each tmpfix In Fixtures
            ' Walks upstream from the fixture's node against the flow direction and collects the
            ' wires in order, from the fixture toward the transformer.
            tmpfix.ParentWire = New Collection
            NumberOfWires += 1
            FromNode = tmpfix.Node.ID
            ' Assigned is reset for each fixture. Paths may therefore share wires that another
            ' fixture's path already walked, but a single path never takes the same wire twice.
            For Each tmpwire In ConnectingWire
                tmpwire.Assigned = False
            Next
            Dim WireFound As Boolean = False
            Do Until WireFound
                WireFound = True
                Dim SegementFound As Boolean = False
                For Each tmpwire In ConnectingWire
                    If Not tmpwire.Assigned Then
                        ' A wire that starts here with Direction 1 carries power in from its end,
                        ' so the walk moves to EndNode; a wire that ends here with Direction 0
                        ' moves the walk to StartNode.
                        If tmpwire.StartNode.ID = FromNode And tmpwire.Direction = 1 Then
                            FromNode = tmpwire.EndNode.ID
                            SegementFound = True
                            tmpwire.Assigned = True
                            tmpfix.ParentWire.Add(tmpwire)
                            Exit For
                        ElseIf tmpwire.EndNode.ID = FromNode And tmpwire.Direction = 0 Then
                            FromNode = tmpwire.StartNode.ID
                            SegementFound = True
                            tmpwire.Assigned = True
                            tmpfix.ParentWire.Add(tmpwire)
                            Exit For
                        End If
                    End If
                Next

                ' The walk stops when it reaches the transformer or when no unvisited upstream
                ' wire is left.
                If Not SegementFound Then
                    WireFound = True
                Else
                    If FromNode = Node.ID Then WireFound = True Else WireFound = False
                End If

            Loop

        Next

        ' A fixture whose node touches exactly one wire ends a branch; only these fixtures drive
        ' wire sizing and transition labels.
        For Each tmpfix In Fixtures
            i = 0
            tmpfix.IsEndOfBranch = False
            For Each tmpwire In ConnectingWire
                If tmpwire.StartNode.ID = tmpfix.Node.ID Or tmpwire.EndNode.ID = tmpfix.Node.ID Then
                    i += 1
                End If
            Next
            If i = 1 Then tmpfix.IsEndOfBranch = True
        Next

        ' With automatic sizing on, every wire restarts at the first size in WireUsedForSizing
        ' before the branches are upsized.
        If csApp.Settings.LightingCalcSizeWire Then
            For Each tmpwire In ConnectingWire
                tmpwire.SetSizeFromWire(WireUsedForSizing.Item(1))
            Next
        End If


        For Each tmpwire In ConnectingWire

            ' Current is Wattage / Voltage, length is converted to feet, resistance is divided by
            ' 1000, and the 2 counts the run both ways. For example, 100 ft at resistance 2.5
            ' carrying 120 W on a 12 V transformer gives 2 × 100 × 2.5 × 10 / 1000 = 5 V.
            tmpwire.VoltageDrop = 2 * convUnitsToFeet(tmpwire.Length) * tmpwire.Resistance * (tmpwire.Wattage / Me.Voltage) / 1000
        Next

        ' Sizing runs after all drops are computed because sizeWireBranch sums the drops along
        ' each path.
        If csApp.Settings.LightingCalcSizeWire Then
            For Each fix As CsFixture In Fixtures
                If fix.IsEndOfBranch Then sizeWireBranch(fix, WireUsedForSizing)
            Next
        End If

        Select Case csApp.Settings.LightingLabelLocationType
            Case CsWireLabelLocationType.AllWire
                For Each tmpwire In ConnectingWire
                    tmpwire.LabelVisible = True
                Next
            ' Along each end-of-branch path, a wire is labeled where the next wire toward the
            ' transformer has a different Key. The last wire in the path is always labeled.
            Case CsWireLabelLocationType.Transitions
                For Each tmpfix In Fixtures
                    If tmpfix.IsEndOfBranch Then
                        For i = 1 To tmpfix.ParentWire.Count
                            tmpwire = tmpfix.ParentWire(i)
                            If i < tmpfix.ParentWire.Count Then
                                tmpwire2 = tmpfix.ParentWire(i + 1)
                                If tmpwire.Key <> tmpwire2.Key Then
                                    tmpwire.LabelVisible = True
                                Else
                                    tmpwire.LabelVisible = False
                                End If
                            Else
                                tmpwire.LabelVisible = True
                            End If
                        Next
                    End If
                Next
        End Select

        ' This runs after sizing, so CalculatedVoltage reflects the final wire sizes.
        For Each tmpfix In Fixtures
            TotalBranchVoltageDrop = 0
            For Each tmpwire In tmpfix.ParentWire
                TotalBranchVoltageDrop += tmpwire.VoltageDrop
            Next
            tmpfix.CalculatedVoltage = tmpfix.Voltage - TotalBranchVoltageDrop
        Next

        ' Zones are rebuilt from scratch and numbered from 1.
        ZoneNumber = 1
        Zones.Clear()
        For Each tmpwire In ConnectingWire
            tmpwire.Assigned = False
        Next

        For Each tmpfix In Fixtures
            tmpfix.Assigned = False
        Next


        'Loop for the parent breaker section
        For Each tmpwire In ConnectingWire
            ' Each wire touching the transformer seeds a zone. Wires sharing a node ID with any
            ' wire already in the zone are added until a full sweep adds none.
            If tmpwire.IsConnectedToTransformer Then
                tmpbreaker = New CsLightingZone
                tmpbreaker.Transformer = Me
                tmpbreaker.ZoneNumber = ZoneNumber
                ZoneNumber += 1
                tmpwire.Assigned = True
                tmpbreaker.ConnectingWire.Add(tmpwire)
                handledtmpwire = True
                Do While handledtmpwire
                    handledtmpwire = False
                    For Each tmpwire4 In tmpbreaker.ConnectingWire
                        For Each tmpwire2 In ConnectingWire
                            ' Wires at the transformer are excluded here so that each one seeds
                            ' its own zone rather than being merged into another.
                            If Not tmpwire2.IsConnectedToTransformer And Not tmpwire2.Assigned Then
                                If tmpwire2.StartNode.ID = tmpwire4.StartNode.ID Or tmpwire2.StartNode.ID = tmpwire4.EndNode.ID _
                                                Or tmpwire2.EndNode.ID = tmpwire4.StartNode.ID Or tmpwire2.EndNode.ID = tmpwire4.EndNode.ID Then
                                    tmpwire2.Assigned = True
                                    tmpbreaker.ConnectingWire.Add(tmpwire2)
                                    handledtmpwire = True
                                End If
                            End If
                        Next
                    Next
                Loop
                ' A fixture joins the first zone that holds a wire sharing its node ID.
                For Each tmpwire4 In tmpbreaker.ConnectingWire
                    For Each tmpfix In Fixtures
                        If Not tmpfix.Assigned Then
                            If tmpfix.Node.ID = tmpwire4.StartNode.ID Or tmpfix.Node.ID = tmpwire4.EndNode.ID Then
                                tmpfix.Assigned = True
                                tmpbreaker.Fixtures.Add(tmpfix)
                            End If
                        End If
                    Next
                Next
                Zones.Add(tmpbreaker)
            End If
        Next

        'Color wires in a 1-9 pattern based on their zone color.
        If csApp.Settings.LightingCalcSizeWire Then
            If csApp.Settings.AutoColorWire Then
                ' Zone colors cycle through WireAutoColor entries 1 to 9, so the tenth zone reuses
                ' color 1.
                Dim ZoneColor As Integer = 1
                For Each tmpbreaker In Zones
                    tmpbreaker.ZoneColor = csApp.Settings.WireAutoColor(ZoneColor)
                    For Each tmpwire4 In tmpbreaker.ConnectingWire
                        tmpwire4.Color = csApp.Settings.WireAutoColor(ZoneColor)
                    Next
                    ZoneColor += 1
                    If ZoneColor > 9 Then ZoneColor = 1
                Next
            End If

            ' Pushes each wire's color onto its entity as a non-inherited color, then redraws the
            ' entity.
            For Each tmpwire In ConnectingWire
                tmpwire.ParentEntity.Color.Inherited = False
                tmpwire.ParentEntity.Color.Color = tmpwire.Color
                tmpwire.ParentEntity.Update(CsUpdateType.Redraw)
            Next
        End If

        ' Compares the summed Lamp wattage with the transformer's rating.
        If TotalWattage > Me.Wattage Then
            Warnings &= "-Total fixture wattage of " & TotalWattage & " exceeds the maximum wattage for the transformer." & vbNewLine & vbNewLine
        End If

        Dim RecVoltageDrop As Double
        Dim ActualVoltageDrop As Double
        For Each tmpfix In Fixtures
            ' The threshold is 14 percent of the fixture's rated voltage, e.g. 1.68 V for a 12 V
            ' fixture; Exit For means this warning is added at most once.
            RecVoltageDrop = tmpfix.Voltage * 0.14
            ActualVoltageDrop = Math.Abs(tmpfix.Voltage - tmpfix.CalculatedVoltage)
            If ActualVoltageDrop > RecVoltageDrop Then
                Warnings &= "-Excessive voltage drop detected"
                Exit For
            End If
        Next


        CloseProgress()

    End Sub

    ''' <summary>
    ''' Upsizes wires on one fixture's path, one wire per pass. It stops when the summed drop is
    ''' within the configured maximum or when no larger size is available.
    ''' </summary>
    Private Sub sizeWireBranch(ByRef fixt As CsFixture, ByRef WireUsedForSizing As Collection)
        Dim tmpwire As CsWire
        Dim BranchLength As Double
        Dim TotalVoltageDrop2 As Double
        Dim DownMultiplier2 As Double
        Dim WireChanged As Boolean

        For Each tmpwire In fixt.ParentWire
            BranchLength += tmpwire.Length + tmpwire.Extension
        Next

        DownMultiplier2 = csApp.Settings.LightingCalcMaximumAllowableVoltageDrop / BranchLength
        TotalVoltageDrop2 = 99999999

        ' Each pass recomputes the path total from the wires' current VoltageDrop values.
        Do While TotalVoltageDrop2 > csApp.Settings.LightingCalcMaximumAllowableVoltageDrop

            WireChanged = False
            TotalVoltageDrop2 = 0
            For Each tmpwire In fixt.ParentWire
                TotalVoltageDrop2 += tmpwire.VoltageDrop
            Next

            If TotalVoltageDrop2 > csApp.Settings.LightingCalcMaximumAllowableVoltageDrop Then

                Dim NextSizeWire As CsWire
                Dim TestWire1 As CsWire
                Dim TestWire2 As CsWire
                Dim i As Integer
                Dim WireToSizeChangeTo As CsWire

                ' ParentWire runs from the fixture toward the transformer, so the search starts
                ' with the wire at the transformer end.
                WireToSizeChangeTo = fixt.ParentWire(fixt.ParentWire.Count)

                ' The search moves toward the fixture. A wire replaces the current choice when its
                ' drop per unit of Length plus Extension is higher than the choice's and its
                ' resistance is higher than its upstream neighbor's. For example, on the path A,
                ' B, C counted from the fixture, C is chosen first, then B if it passes both
                ' tests, then A is tested against that result.
                For i = fixt.ParentWire.Count - 1 To 1 Step -1

                    TestWire1 = fixt.ParentWire(i)
                    TestWire2 = fixt.ParentWire(i + 1)

                    If TestWire1.VoltageDrop / (TestWire1.Length + TestWire1.Extension) > WireToSizeChangeTo.VoltageDrop / (WireToSizeChangeTo.Length + WireToSizeChangeTo.Extension) _
                                And TestWire1.Resistance > TestWire2.Resistance Then WireToSizeChangeTo = TestWire1

                Next

                ' When GetNextSizeWire returns Nothing, WireChanged stays False and the sub exits
                ' after this pass.
                NextSizeWire = GetNextSizeWire(WireToSizeChangeTo, WireUsedForSizing)
                If Not NextSizeWire Is Nothing Then
                    WireToSizeChangeTo.SetSizeFromWire(NextSizeWire)
                    WireChanged = True
                End If

                ' Only the chosen wire's drop is recomputed, using the same formula as Calculate.
                WireToSizeChangeTo.VoltageDrop = 2 * convUnitsToFeet(WireToSizeChangeTo.Length) * WireToSizeChangeTo.Resistance * (WireToSizeChangeTo.Wattage / Voltage) / 1000
            End If
            ' The sub also exits when the total is already within the limit, because WireChanged
            ' is reset to False at the start of each pass.
            If Not WireChanged Then Exit Sub
        Loop

    End Sub

    ''' <summary>
    ''' Writes the editable catalog fields back to the matching Transformers row; a missing row is
    ''' left alone and nothing is inserted.
    ''' </summary>
    Public Sub SaveRecord()
        Dim sSQL As String
        Dim TransformerRecordSet As New ADODB.Recordset
        sSQL = "SELECT * FROM Transformers WHERE Key = '" & Replace(Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking lets the row be edited and saved through Update.
        TransformerRecordSet.Open(sSQL, liConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        If Not TransformerRecordSet.EOF And Not TransformerRecordSet.BOF Then
            TransformerRecordSet.Fields("Symbol").Value = Symbol
            TransformerRecordSet.Fields("Color").Value = convColorToString(Color)
            TransformerRecordSet.Fields("Wattage").Value = Wattage
            TransformerRecordSet.Fields("Voltage").Value = Voltage
            TransformerRecordSet.Fields("ListPrice").Value = ListPrice
            TransformerRecordSet.Fields("DiscountRate").Value = DiscountRate
            TransformerRecordSet.Fields("LaborRate").Value = LaborRate
            TransformerRecordSet.Fields("EquipmentCode").Value = EquipmentCode
            TransformerRecordSet.Fields("PartNumber").Value = PartNumber
            TransformerRecordSet.Fields("SupplierCode").Value = SupplierCode
            TransformerRecordSet.Fields("TiedAssembly").Value = TiedAssembly
            TransformerRecordSet.Update()
        End If
        TransformerRecordSet.Close()
    End Sub

    ''' <summary>
    ''' The field order here must match Load exactly.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As IO.BinaryWriter)
        ' Load starts reading at Key, so this type name must already have been read when Load is
        ' called.
        bw.Write("CsTransformer")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(DescriptionID)

        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        bw.Write(Symbol)
        ' Color is written as three bytes, R then G then B, and Load reads them back in that
        ' order.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        ' Always written as a Double, although Load reads an Int32 here for revisions below 70.
        bw.Write(Wattage)
        bw.Write(Voltage)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
    End Sub

    Friend Overrides Sub Load(ByRef br As IO.BinaryReader, rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        DescriptionID = br.ReadString

        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        Symbol = br.ReadString
        Color = Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        ' Streams from revision 70 onward hold a Double here; older streams hold an Int32.
        If rev >= 70 Then Wattage = br.ReadDouble Else Wattage = br.ReadInt32
        Voltage = br.ReadInt32
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString
    End Sub

    ''' <summary>
    ''' Copies the catalog, report and legend settings and gives the copy its own clone of Node; the
    ''' copy's network collections start empty and its SymbolReference is not set.
    ''' </summary>
    Public Function Clone() As CsTransformer
        Clone = New CsTransformer
        Clone.DescriptionID = Me.DescriptionID
        Clone.Key = Me.Key
        Clone.ManufacturerName = Me.ManufacturerName
        Clone.ManufacturerKey = Me.ManufacturerKey
        Clone.Description = Me.Description
        Clone.Symbol = Me.Symbol
        Clone.Color = Me.Color
        Clone.Wattage = Me.Wattage
        Clone.Voltage = Me.Voltage
        Clone.ListPrice = Me.ListPrice
        Clone.DiscountRate = Me.DiscountRate
        Clone.LaborRate = Me.LaborRate
        Clone.EquipmentCode = Me.EquipmentCode
        Clone.PartNumber = Me.PartNumber
        Clone.SupplierCode = Me.SupplierCode
        Clone.ReportQuantity = Me.ReportQuantity
        Clone.ReportKey = Me.ReportKey
        Clone.LegendColor = Me.LegendColor
        Clone.LegendLineStyle = Me.LegendLineStyle
        Clone.LegendLineThickness = Me.LegendLineThickness
        Clone.LegendLineScale = Me.LegendLineScale
        Clone.Node = Me.Node.Clone
    End Function

    ''' <summary>
    ''' Both drawing overrides do nothing.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, UpdateType As CsUpdateType)
    End Sub

    Public Overrides Sub PrintGDIPlus(ByRef g As Graphics)
    End Sub

End Class
