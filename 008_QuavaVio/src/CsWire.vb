' Models an electrical wire drawn on a plan, with supporting types for wire endpoints, layer items
' and material-estimate lines. A CsWire hangs off a parent drawing entity (polyline, curve or
' arc). It reads all of its geometry from that parent and adds its own label visual to the
' parent's visual tree. Its catalog data comes from and goes to a Wire table, over one of two
' connections picked by the wire Type, so Type must be set before LoadRecord or SaveRecord. Binary
' Save and Load share one field order, and older revisions skip some fields. Update redraws the
' leader and label whenever it runs.
Imports System.Windows.Media

Public Class CsWire
#Region "Standard Code For Every Object"
    Inherits CsDataObject

    ''' <summary>
    ''' Also decides which database connection LoadRecord and SaveRecord use; a new wire defaults to
    ''' the irrigation connection and layer.
    ''' </summary>
    Private pType As CsWireType = CsWireType.Irrigation


    Public Description As String
    Public Label As String = ""
    Public LabelVisible As Boolean
    Public Resistance As Double
    ''' <summary>
    ''' Extra length added on top of the parent geometry in Length, so a run can be padded beyond
    ''' what is drawn.
    ''' </summary>
    Public Extension As Double
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""

    'Custom Label Point for Wire Round
    Public UseCustomLabelPoint As Boolean
    Public CustomLabelPoint As Windows.Point 'In Real Coords, Not Units

    Friend HoldUseCustomLabelPoint As Boolean
    Friend HoldCustomLabelPoint As Windows.Point

    ''' <summary>
    ''' Endpoint connection state; Clone gives the copy its own node objects rather than sharing
    ''' these.
    ''' </summary>
    Friend StartNode As New CsWireNode
    Friend EndNode As New CsWireNode
    Friend Assigned As Boolean

    Friend Direction As Integer
    Friend IsConnectedToTransformer As Boolean
    Friend Wattage As Double
    Friend VoltageDrop As Double
    Friend pParent As CsEntity

    ''' <summary>
    ''' The setter moves DataVisual from the old parent's visual children to the new one's, so the
    ''' label is drawn with whichever entity owns the wire.
    ''' </summary>
    Public Property ParentEntity() As CsEntity
        Get
            Return pParent
        End Get
        Set(ByVal value As CsEntity)
            Dim oldParent As CsEntity = pParent
            pParent = value
            If pParent IsNot Nothing Then
                ' Removing from the old parent first keeps DataVisual from having two visual
                ' parents when the wire is re-parented.
                If oldParent IsNot Nothing Then oldParent.EntityVisual.Children.Remove(DataVisual)
                pParent.EntityVisual.Children.Add(DataVisual)
            Else
                ' Clearing the parent only detaches the visual; if there was no old parent either,
                ' the failed Remove is swallowed.
                Try
                    oldParent.EntityVisual.Children.Remove(DataVisual)
                Catch ex As Exception

                End Try
            End If

            ' Re-running the Type setter puts the new parent entity on the Irrigation Wire or
            ' Lighting Wire layer, creating the layer in its document if needed.
            Type = Type 'Forces set layer
        End Set
    End Property

    ''' <summary>
    ''' Gives "" instead of failing when the wire has no parent.
    ''' </summary>
    Public ReadOnly Property Handle() As String
        Get
            Try
                Return ParentEntity.Handle
            Catch ere As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Sub New()
        ' Flips Y so the visual works in up-positive plan coordinates; Update negates Y values to
        ' match this flip.
        DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub

    Public Property Type() As CsWireType
        Get
            Return pType
        End Get
        Set(value As CsWireType)
            pType = value
            Try
                Select Case pType
                    Case CsWireType.Irrigation
                        pParent.Document.SetLayer("Irrigation Wire", CsLayer.CsLayerType.General)
                        pParent.Layer = "Irrigation Wire"
                    Case CsWireType.Lighting
                        pParent.Document.SetLayer("Lighting Wire", CsLayer.CsLayerType.General)
                        pParent.Layer = "Lighting Wire"
                End Select
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public ReadOnly Property StartPoint() As Windows.Point
        Get

            Try
                ' Dispatches on the runtime class name; any other parent class, or no parent,
                ' falls through to the default point (0,0).
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Dim pLine As CsPolyline = ParentEntity
                        Return pLine.Points(0)
                    Case "CsCurve"
                        Dim pCurve As CsCurve = ParentEntity
                        Return pCurve.Points(0)
                    Case "CsArc"
                        Dim pArc As CsArc = ParentEntity
                        Return pArc.startPoint
                End Select

            Catch ex As Exception

            End Try
        End Get
    End Property
    Public ReadOnly Property EndPoint() As Windows.Point
        Get

            Try
                ' Same dispatch as StartPoint but takes the last point; an unmatched class or
                ' missing parent gives (0,0).
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Dim pLine As CsPolyline = ParentEntity
                        Return pLine.Points(pLine.Points.Count - 1)
                    Case "CsCurve"
                        Dim pCurve As CsCurve = ParentEntity
                        Return pCurve.Points(pCurve.Points.Count - 1)
                    Case "CsArc"
                        Dim pArc As CsArc = ParentEntity
                        Return pArc.endPoint
                End Select

            Catch ex As Exception

            End Try
        End Get
    End Property
    ''' <summary>
    ''' For an arc only its two end points are returned, not points along the curve; an unmatched
    ''' class or missing parent gives an empty collection.
    ''' </summary>
    Public ReadOnly Property Points() As PointCollection
        Get
            Dim tmpPoints As New PointCollection
            Try
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Dim pLine As CsPolyline = ParentEntity
                        tmpPoints = pLine.Points
                    Case "CsCurve"
                        Dim pCurve As CsCurve = ParentEntity
                        tmpPoints = pCurve.Points
                    Case "CsArc"
                        Dim pArc As CsArc = ParentEntity
                        tmpPoints.Add(pArc.startPoint)
                        tmpPoints.Add(pArc.endPoint)

                End Select

            Catch ex As Exception

            End Try
            Return tmpPoints

        End Get
    End Property
    Public ReadOnly Property MidPoint() As Windows.Point
        Get
            Dim pMidPoint As Windows.Point
            Try
                Dim tangent As Windows.Point
                ' Takes the point halfway along the parent's path length; the tangent is
                ' discarded, and (0,0) is returned if the path can't be evaluated.
                ParentEntity.Path.GetPointAtFractionLength(0.5, pMidPoint, tangent)

            Catch ex As Exception

            End Try
            Return pMidPoint
        End Get
    End Property
    ''' <summary>
    ''' There is no Try here, so a missing parent throws. Unmatched types return 0. An arc counts
    ''' its curve, not its chord. Example: a 120 ft polyline with Extension 5 gives 125.
    ''' </summary>
    Public ReadOnly Property Length() As Double
        Get
            Select Case ParentEntity.GetType.Name
                Case "CsPolyline"
                    Dim pLine As CsPolyline = ParentEntity
                    Return pLine.Length + Extension
                Case "CsCurve"
                    Dim pCurve As CsCurve = ParentEntity
                    Return pCurve.Length + Extension
                Case "CsArc"
                    Dim pArc As CsArc = ParentEntity
                    Return pArc.Length + Extension
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Arcs are treated as hops; a polyline, a missing parent, or any other class (a curve
    ''' included) falls through to False.
    ''' </summary>
    Public ReadOnly Property IsWireHop() As Boolean
        Get
            Try
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Return False
                    Case "CsArc"
                        Return True
                End Select
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public Function LoadRecord(ByVal WireKey As String) As Boolean

        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim sql As String

        ' Doubling single quotes keeps a key such as O'Neil inside the SQL string literal.
        sql = "SELECT * FROM Wire WHERE Key = '" & Replace(WireKey, "'", "''") & "'"
        ' The current Type picks the connection: iConn for irrigation, liConn for everything else.
        If Type = CsWireType.Irrigation Then
            rs.Open(sql, modMain.iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            ' Sets the backing field directly so loading a record does not touch the parent's
            ' layer.
            pType = CsWireType.Irrigation
        Else
            rs.Open(sql, modMain.liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            pType = CsWireType.Lighting
        End If

        If Not rs.EOF And Not rs.BOF Then
            Try
                Key = rs.Fields("Key").Value
                Description = rs.Fields("Description").Value
                Label = rs.Fields("WireLabel").Value
                Resistance = rs.Fields("Resistance").Value
                Color = convStringToMediaColor(rs.Fields("Color").Value)
                ListPrice = rs.Fields("ListPrice").Value
                DiscountRate = rs.Fields("DiscountRate").Value
                LaborRate = rs.Fields("LaborRate").Value
                EquipmentCode = rs.Fields("EquipmentCode").Value
                PartNumber = rs.Fields("PartNumber").Value
                SupplierCode = rs.Fields("SupplierCode").Value
            Catch
                rs.Close()
                Throw
            End Try
        Else
            ' No matching row clears Key, so callers can tell the wire has no catalog record.
            Key = ""
            rs.Close()
            rs = Nothing
            Return False
        End If
        rs.Close()

        Return True
    End Function
    Public Sub SaveRecord()

        Dim rs As ADODB.Recordset = New ADODB.Recordset
        ' Looks up by the current Key; an optimistic keyset cursor is opened so the row can be
        ' edited in place.
        Dim sql As String = "SELECT * FROM Wire WHERE Key = '" & Replace(Key, "'", "''") & "'"

        If Type = CsWireType.Irrigation Then
            rs.Open(sql, modMain.iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Else
            rs.Open(sql, modMain.liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End If

        ' Only an existing row is updated; if no row has this Key, nothing is written and no error
        ' is raised.
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("Description").Value = Description
            rs.Fields("WireLabel").Value = Label
            rs.Fields("Resistance").Value = Resistance
            rs.Fields("Color").Value = convColorToString(Color)
            rs.Fields("ListPrice").Value = ListPrice
            rs.Fields("DiscountRate").Value = DiscountRate
            rs.Fields("LaborRate").Value = LaborRate
            rs.Fields("EquipmentCode").Value = EquipmentCode
            rs.Fields("PartNumber").Value = PartNumber
            rs.Fields("SupplierCode").Value = SupplierCode
            rs.Update()
        End If
        rs.Close()

    End Sub
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' The type tag is written first; Load starts reading at Key, so the tag must be consumed
        ' before Load is called.
        bw.Write("CsWire")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(CInt(Type))
        bw.Write(Label)
        bw.Write(LabelVisible)
        bw.Write(Resistance)
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(UseCustomLabelPoint)
        bw.Write(CustomLabelPoint.X)
        bw.Write(CustomLabelPoint.Y)
        bw.Write(Extension)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
    End Sub
    ''' <summary>
    ''' Reads fields in the same order Save writes them, skipping any a revision predates. Example:
    ''' rev 60 reads Key, Description, Type, Label, Resistance, the three colour bytes, then the
    ''' three codes, and leaves LabelVisible, the custom label point and Extension at their current
    ''' values.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        If rev > 45 Then
            ' Assigning through the Type property also reapplies the layer when a parent is
            ' already set.
            Type = br.ReadInt32
        End If
        Label = br.ReadString
        If rev > 67 Then
            LabelVisible = br.ReadBoolean
        End If
        Resistance = br.ReadDouble
        ' VB evaluates arguments left to right, so the three bytes come back as R, G, B in the
        ' order Save wrote them.
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        If rev > 68 Then
            UseCustomLabelPoint = br.ReadBoolean
            CustomLabelPoint = New Windows.Point(br.ReadDouble, br.ReadDouble)

        End If
        If rev > 66 Then
            Extension = br.ReadDouble
        End If
        If rev > 26 Then
            EquipmentCode = br.ReadString
            PartNumber = br.ReadString
            SupplierCode = br.ReadString
        End If
    End Sub
    Public Function Clone() As CsWire
        ' The copy gets the same parent reference but is not added to that parent's visual tree,
        ' because pParent is assigned directly rather than through ParentEntity.
        Dim dst As New CsWire

        dst.Key = Key
        dst.Description = Description
        ' This runs while dst has no parent, so the layer assignment fails quietly and only the
        ' type is copied.
        dst.Type = Type
        dst.Label = Label
        dst.LabelVisible = LabelVisible
        dst.Resistance = Resistance
        dst.Color = Color

        dst.ListPrice = ListPrice
        dst.DiscountRate = DiscountRate
        dst.LaborRate = LaborRate
        dst.EquipmentCode = EquipmentCode
        dst.PartNumber = PartNumber
        dst.SupplierCode = SupplierCode

        dst.ReportQuantity = ReportQuantity
        dst.ReportKey = ReportKey
        dst.LegendColor = LegendColor
        dst.LegendLineStyle = LegendLineStyle
        dst.LegendLineThickness = LegendLineThickness
        dst.LegendLineScale = LegendLineScale

        dst.pParent = pParent

        dst.StartNode = StartNode.Clone
        dst.EndNode = EndNode.Clone

        Return dst

    End Function
    ''' <summary>
    ''' Swaps in another wire's catalog identity and appearance while keeping this wire's type,
    ''' pricing, geometry and parent.
    ''' </summary>
    Public Sub SetSizeFromWire(ByVal wire As CsWire)
        Key = wire.Key
        Description = wire.Description
        Label = wire.Label
        Resistance = wire.Resistance
        Color = wire.Color
    End Sub
    ''' <summary>
    ''' Draws into this wire's own DataVisual rather than dc; opening and closing it without drawing
    ''' clears the old label, which is how a hidden label disappears.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As DrawingContext, ByVal UpdateType As CsUpdateType)

        Dim pDC As DrawingContext = DataVisual.RenderOpen

        ' VB And binds tighter than Or, so the wire's sheet must be the active sheet, or a master
        ' sheet while the active sheet shows masters; the layer must be visible, leaders turned
        ' on, and the label non-empty and visible.
        If (ParentEntity.SheetNumber = ParentEntity.Document.ActiveSheetNumber Or ParentEntity.Document.Sheets(ParentEntity.SheetNumber).IsMasterSheet And ParentEntity.Document.Sheets(ParentEntity.Document.ActiveSheetNumber).ShowMasterSheet) And ParentEntity.Document.Layers(ParentEntity.Layer).Visible And ParentEntity.Document.ShowWireLeaders And Label <> "" And LabelVisible Then
            Dim pStartC, pEndC, pRoundPoint As Windows.Point
            Dim angle As Double
            Dim AdjLabelOffset As Double

            AdjLabelOffset = convFeetToUnits(ParentEntity.Document.DocumentSettings.WireLabelOffset)

            Try
                ' The second output of GetPointAtFractionLength is the tangent, held in pEndC
                ' until the next step turns it into a point.
                ParentEntity.Path.GetPointAtFractionLength(0.5, pStartC, pEndC)
            Catch ex As Exception
                pDC.Close()
                Exit Sub
            End Try
            If UseCustomLabelPoint = False Then
                ' Adding the tangent to the midpoint gives a second point along the wire, so the
                ' leader angle is perpendicular to the wire at its midpoint.
                pEndC = New Windows.Point(pStartC.X + pEndC.X, pStartC.Y + pEndC.Y)
                angle = getAngle(pStartC, pEndC) + 90
                pRoundPoint = getPointPolar(pStartC, AdjLabelOffset, angle)
            Else
                pRoundPoint = CustomLabelPoint
                ' With a custom point, the angle is measured from the midpoint to that point and
                ' only picks the text alignment.
                angle = getAngle(pStartC, pRoundPoint)
            End If
            ' Y is negated for drawing to match the (1,-1) scale set on DataVisual in New, and
            ' restored right after so the alignment step works in plan coordinates.
            pStartC.Y = pStartC.Y * -1
            pRoundPoint.Y = pRoundPoint.Y * -1

            'Draw Leader
            Dim pLeaderColor As Windows.Media.Color
            If Not ParentEntity.Selected Then
                pDC.DrawLine(New Windows.Media.Pen(New SolidColorBrush(ParentEntity.Document.DocumentSettings.WireLeaderColor), convFeetToUnits(ParentEntity.Document.DocumentSettings.WireLeaderThickness)), pStartC, pRoundPoint)
                pLeaderColor = ParentEntity.Document.DocumentSettings.WireLabelColor
            Else
                pDC.DrawLine(New Windows.Media.Pen(New SolidColorBrush(selColorColor), convFeetToUnits(ParentEntity.Document.DocumentSettings.WireLeaderThickness)), pStartC, pRoundPoint)
                pLeaderColor = selColorColor
            End If
            pStartC.Y = pStartC.Y * -1
            pRoundPoint.Y = pRoundPoint.Y * -1

            Dim pLineAlignment As CsTextAlignment = CsTextAlignment.BottomLeft

            ' The leader direction decides which corner of the text sits at the leader tip.
            ' Example: an angle of 120 gives BottomRight, so the text ends at the tip; angles
            ' outside 0 to 360 keep BottomLeft.
            If angle >= 0.0# And angle <= 90 Then
                pLineAlignment = CsTextAlignment.BottomLeft
            ElseIf angle > 90 And angle <= 180 Then
                pLineAlignment = CsTextAlignment.BottomRight
            ElseIf angle > 180 And angle < 270 Then
                pLineAlignment = CsTextAlignment.TopRight
            ElseIf angle >= 270 And angle < 360 Then
                pLineAlignment = CsTextAlignment.TopLeft
            End If

            Dim pFText As New FormattedText(Label, Globalization.CultureInfo.CurrentCulture, Windows.FlowDirection.LeftToRight, New Typeface(New Windows.Media.FontFamily("Arial"), Windows.FontStyles.Normal, Windows.FontWeights.Bold, Windows.FontStretches.Normal), convFeetToUnits(ParentEntity.Document.DocumentSettings.WireLabelSize), New SolidColorBrush(pLeaderColor))
            Dim pTextPt As Windows.Point = pRoundPoint
            Select Case pLineAlignment
                Case CsTextAlignment.BottomLeft
                    pTextPt.X = pTextPt.X
                    ' FormattedText is placed by its top-left corner, so in up-positive space
                    ' adding its height lifts the text until its bottom edge sits on the tip.
                    pTextPt.Y = pTextPt.Y + pFText.Height
                Case CsTextAlignment.BottomRight
                    pTextPt.X = pTextPt.X - pFText.Width
                    pTextPt.Y = pTextPt.Y + pFText.Height
                Case CsTextAlignment.TopLeft
                    pTextPt.X = pTextPt.X
                    pTextPt.Y = pTextPt.Y
                Case CsTextAlignment.TopRight
                    pTextPt.X = pTextPt.X - pFText.Width
                    pTextPt.Y = pTextPt.Y
            End Select

            ' Back to the flipped drawing space before the text is drawn.
            pTextPt.Y = (pTextPt.Y * -1)


            pDC.DrawText(pFText, pTextPt)


        End If
        pDC.Close()

    End Sub
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub

#End Region

End Class

''' <summary>
''' Endpoint state of a wire: its location, whether it is an input, output or symbol node, the
''' wattage it passes on, and the keys of the wires joined to it.
''' </summary>
Public Class CsWireNode
    Public ID As Integer
    Public Point As Windows.Point
    Public Assigned As Boolean
    Public IsInput As Boolean
    Public IsOutput As Boolean
    Public IsSymbolNode As Boolean
    Public OutputWattage As Double
    Public Connected As Boolean
    ''' <summary>
    ''' Holds wire key strings; Clone re-adds each string as its own key, so the keys are expected
    ''' to be unique.
    ''' </summary>
    Public ConnectingWireKeys As New Collection
    Public InputAngle As Double
    Public OutputAngle As Double

    Public Function Clone() As CsWireNode
        Dim dst As New CsWireNode
        dst.ID = ID
        dst.Point.X = Point.X
        dst.Point.Y = Point.Y
        dst.IsInput = IsInput
        dst.IsOutput = IsOutput
        dst.IsSymbolNode = IsSymbolNode
        dst.Assigned = Assigned
        dst.Connected = Connected
        dst.OutputWattage = OutputWattage
        For Each s As String In ConnectingWireKeys
            ' Adding with the string as its own key raises an error if the source holds the same
            ' key twice.
            dst.ConnectingWireKeys.Add(s, s)
        Next
        dst.InputAngle = InputAngle
        dst.OutputAngle = OutputAngle
        Return dst

    End Function
End Class


''' <summary>
''' A plain holder for a layer's report and pricing values; it has no behaviour of its own.
''' </summary>
Public Class CsLayerItem
    Public ReportQuantity As Double
    Public ReportKey As String
    Public Name As String = ""

    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public PartNumber As String = ""
End Class

Public Class CsMaterialEstimateItem
    Public groupId As Integer
    Public groupName As String
    Public itemType As Integer
    Public itemTypeName As String = ""
    Public itemRecordKey As String = ""     'RecordKey For This Item
    Public sType As Integer
    Public quantity As Double
    Public description As String = ""
    Public partNumber As String = ""

    Public listPrice As Single
    Public discountRate As Single
    Public laborRate As Single
    Public wholesaleCost As Single
    Public subTotalWithLabor As Single
    Public subTotalWithoutLabor As Single
    Public totalWithLabor As Single
    Public totalWithoutLabor As Single

    ''' <summary>
    ''' Example with the discount setting on: list 100, discount 20, labor 15, quantity 3 gives
    ''' wholesale 80, subtotal with labor 95, total 285, and total without labor 240. Labor is
    ''' charged once per unit.
    ''' </summary>
    Public Sub calculate()
        On Error Resume Next

        Me.wholesaleCost = Me.listPrice

        If modMain.csApp.Settings.MeApplyDiscountRate = True Then

            ' A zero or negative rate leaves the wholesale cost equal to the list price.
            If Me.discountRate > 0 Then

                Me.wholesaleCost -= Me.wholesaleCost * (Me.discountRate / 100)

            End If

        End If


        Me.subTotalWithLabor = Me.laborRate + Me.wholesaleCost

        Me.totalWithLabor = Me.subTotalWithLabor * Me.quantity

        Me.subTotalWithoutLabor = Me.wholesaleCost

        Me.totalWithoutLabor = Me.subTotalWithoutLabor * Me.quantity

    End Sub

    ''' <summary>
    ''' The computed totals are copied as well, so the copy does not need calculate called again.
    ''' </summary>
    Public Function makeCopy() As CsMaterialEstimateItem
        Dim copy As New CsMaterialEstimateItem
        copy.groupId = groupId
        copy.groupName = groupName
        copy.itemType = itemType
        copy.itemTypeName = itemTypeName
        copy.itemRecordKey = itemRecordKey
        copy.sType = sType
        copy.quantity = quantity
        copy.description = description
        copy.partNumber = partNumber
        copy.listPrice = listPrice
        copy.discountRate = discountRate
        copy.laborRate = laborRate
        copy.wholesaleCost = wholesaleCost
        copy.subTotalWithLabor = subTotalWithLabor
        copy.subTotalWithoutLabor = subTotalWithoutLabor
        copy.totalWithLabor = totalWithLabor
        copy.totalWithoutLabor = totalWithoutLabor
        Return copy
    End Function
End Class
