' Represents a pipe that rides on a drawn polyline or arc, and draws its size label, leader line
' and hydraulic flow arrow. LoadRecord fills the catalogue data from the Pipe and PipeCategories
' tables, and SaveRecord writes it back. Save and Load stream the same data into a drawing file,
' with later fields gated by file revision. Setting ParentEntity puts the pipe's DataVisual under
' the entity's visual and assigns the entity's layer; most geometric members then read back
' through that parent. Update works out the leader end, label anchor and text position and keeps
' them in fields that Export reuses, so Export reflects the last Update.
Imports ADODB
Imports System.IO
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' Geometry is never stored on the pipe itself; it is read from ParentEntity, so StartPoint,
''' Length, Points and similar members return defaults (0, an empty collection or (0,0)) until a
''' parent is set.
''' </summary>
Public Class CsPipe
    Inherits CsDataObject

    ''' <summary>
    ''' CategoryKey links to the PipeCategories row that LoadRecord reads second; CategoryName
    ''' becomes the suffix of LayerName.
    ''' </summary>
    Public CategoryKey As String = ""
    Public CategoryName As String = ""
    ''' <summary>
    ''' Type picks the layer type in the ParentEntity setter, the layer name, and how Length is
    ''' measured. A Sleeving pipe draws, prints and exports no label.
    ''' </summary>
    Public Type As CsPipeType = CsPipeType.Lateral
    Public Label As String = ""
    ''' <summary>
    ''' Loaded only from files with rev &gt; 15; older files keep the default True.
    ''' </summary>
    Public ShowLabel As Boolean = True
    Public CFactor As Double
    Public InsideDiameter As Double
    Public DiameterType As CsInsideDiameterType = CsInsideDiameterType.Inches
    Public InletSize As Integer
    Public InletType As Integer
    ''' <summary>
    ''' When True, the leader ends at CustomLabelPoint instead of at PipeLabelOffset perpendicular
    ''' to the pipe. Both fields are read only from files with rev &gt; 17.
    ''' </summary>
    Public UseCustomLabelPoint As Boolean
    Public CustomLabelPoint As Point
    Friend HoldUseCustomLabelPoint As Boolean
    Friend HoldCustomLabelPoint As Point
    Friend iPoint As Point
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Friend SleeveFill As CsFill
    Private pParent As CsEntity
    Private pDripDisabled As Boolean
    Private pAssigned As Boolean
    ''' <summary>
    ''' Separate child of DataVisual that holds only the label text, so the text can carry its own Y
    ''' flip without affecting the leader line drawn into DataVisual.
    ''' </summary>
    Private tdv As New DrawingVisual
    Public StartPointPipeHopConnected As Boolean
    Public EndPointPipeHopConnected As Boolean
    ''' <summary>
    ''' Update draws the arrow only when Flow rounded to 3 decimals is above 0. FlowDirection 0
    ''' orients the arrow along the path tangent, and any other value turns it by 180°.
    ''' </summary>
    Public Flow As Double
    Public FlowDirection As Integer
    Public Velocity As Double
    Public FrictionLoss As Double
    ''' <summary>
    ''' Update stores the leader ends and anchor here so Export can write the same placement. Before
    ''' any Update both points are (0,0) and the anchor is BottomLeft.
    ''' </summary>
    Private leaderStartPoint As Point
    Private leaderEndPoint As Point
    Private labelAlignment As CsTextAlignment = CsTextAlignment.BottomLeft

    Public Sub New()

        ' Because tdv is a child of DataVisual, it moves with DataVisual whenever the pipe changes
        ' parent.
        DataVisual.Children.Add(tdv)
        ' The (1,-1) scale about the origin flips Y, so text that WPF lays out with Y pointing
        ' down reads upright in a drawing whose Y axis points up. Update negates the text origin
        ' to match.
        tdv.Transform = New ScaleTransform(1, -1, 0, 0)

    End Sub

    ''' <summary>
    ''' Assigning a parent moves DataVisual under the new entity's EntityVisual and registers the
    ''' pipe's layer. Assigning Nothing only detaches the visual.
    ''' </summary>
    Public Property ParentEntity() As CsEntity
        Get
            Return pParent
        End Get
        Set(ByVal value As CsEntity)
            ' The old parent is captured before it is overwritten so DataVisual can be removed
            ' from it first; WPF lets a visual have one parent, so adding it to the new entity
            ' while still attached would throw.
            Dim oldParent As CsEntity = pParent
            pParent = value
            If pParent IsNot Nothing Then
                If oldParent IsNot Nothing Then oldParent.EntityVisual.Children.Remove(DataVisual)
                pParent.EntityVisual.Children.Add(DataVisual)
                ' The layer name is taken from LayerName at this moment, so later changes to Type,
                ' Key or CategoryName do not move the entity until ParentEntity is assigned again.
                If Not pParent.Document Is Nothing Then
                    Select Case Type
                        Case CsPipeType.Lateral
                            pParent.Document.SetLayer(LayerName, CsLayer.CsLayerType.PipeLateral)
                        Case CsPipeType.Mainline
                            pParent.Document.SetLayer(LayerName, CsLayer.CsLayerType.PipeMainline)
                        Case CsPipeType.Sleeving
                            pParent.Document.SetLayer(LayerName, CsLayer.CsLayerType.General)
                    End Select
                    pParent.Layer = LayerName
                End If
            Else
                ' When no parent was set before either, oldParent is Nothing and the Try absorbs
                ' the failed dereference.
                Try
                    oldParent.EntityVisual.Children.Remove(DataVisual)
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns "" when there is no parent, because the failed dereference is caught.
    ''' </summary>
    Public ReadOnly Property Handle() As String
        Get
            Try
                Return ParentEntity.Handle
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Written to files and read back only when rev &gt; 5.
    ''' </summary>
    Public Property DripDisabled() As Boolean
        Get
            Return pDripDisabled
        End Get
        Set(ByVal value As Boolean)
            pDripDisabled = value
        End Set
    End Property

    Public Property Assigned() As Boolean
        Get
            Return pAssigned
        End Get
        Set(ByVal value As Boolean)
            pAssigned = value
        End Set
    End Property

    ''' <summary>
    ''' InsideDiameter is kept in the unit named by DiameterType; a millimetre value is converted
    ''' through modConversions.convMmToInches, and an inch value passes through unchanged.
    ''' </summary>
    Public ReadOnly Property InsideDiameterInInches() As Double
        Get
            If DiameterType = CsInsideDiameterType.Inches Then Return InsideDiameter Else Return modConversions.convMmToInches(InsideDiameter)
        End Get
    End Property

    ''' <summary>
    ''' Sleeving always maps to "Sleeving". Other pipes get "Latl" or "Main" plus the category name,
    ''' with "Unsized" inserted when Key is empty. For example, a lateral with Key "" and
    ''' CategoryName "PVC" gives "Pipe-Latl-UnsizedPVC".
    ''' </summary>
    Public ReadOnly Property LayerName As String
        Get
            If Type = CsPipeType.Sleeving Then
                Return "Sleeving"
            Else
                If Key = "" Then
                    If Type = CsPipeType.Lateral Then
                        Return "Pipe-Latl-Unsized" & CategoryName
                    Else
                        Return "Pipe-Main-Unsized" & CategoryName
                    End If
                Else
                    If Type = CsPipeType.Lateral Then
                        Return "Pipe-Latl-" & CategoryName
                    Else
                        Return "Pipe-Main-" & CategoryName
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' A polyline's start is its first vertex. A CenterPoint arc starts at Point2 and a
    ''' ThroughPoint arc at Point1. With no parent, or any other parent type, nothing is returned
    ''' and VB yields the default Point (0,0).
    ''' </summary>
    Public ReadOnly Property StartPoint() As Point
        Get
            Try
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Dim p As CsPolyline = ParentEntity
                        Return p.Points(0)
                    Case "CsArc"
                        Dim a As CsArc = ParentEntity
                        Select Case a.Type
                            Case CsArcType.CenterPoint
                                Return a.Point2
                            Case CsArcType.ThroughPoint
                                Return a.Point1
                        End Select
                End Select
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>
    ''' A polyline's end is its last vertex, and both arc types end at Point3. As with StartPoint, a
    ''' failure or an unknown parent type yields (0,0).
    ''' </summary>
    Public ReadOnly Property EndPoint() As Point
        Get
            Try
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Dim p As CsPolyline = ParentEntity
                        Return p.Points(p.Points.Count - 1)
                    Case "CsArc"
                        Dim a As CsArc = ParentEntity
                        Select Case a.Type
                            Case CsArcType.CenterPoint
                                Return a.Point3
                            Case CsArcType.ThroughPoint
                                Return a.Point3
                        End Select
                End Select
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>
    ''' For arcs this is the curve length. Any failure returns 0.
    ''' </summary>
    Public ReadOnly Property Length() As Double
        Get
            Try
                ' Laterals and mainlines report the parent's own path length, which for an arc is
                ' the length along the curve.
                If Type <> CsPipeType.Sleeving Then
                    Select Case ParentEntity.GetType.Name
                        Case "CsPolyline"
                            Dim p As CsPolyline = ParentEntity
                            Return p.Length
                        Case "CsArc"
                            Dim a As CsArc = ParentEntity
                            Select Case a.Type
                                Case CsArcType.CenterPoint, CsArcType.ThroughPoint
                                    Return a.Length
                            End Select
                    End Select
                Else
                    ' For sleeving, the parent must be a polyline; an arc makes the cast fail and
                    ' the catch returns 0. The result is the longest straight span: every
                    ' consecutive vertex pair plus the chord from first to last. For
                    ' (0,0),(3,0),(3,4) with straight-line distances, the spans are 3, 4 and
                    ' closing 5, so Length is 5.
                    Dim p As CsPolyline = ParentEntity

                    Dim i As Integer
                    Dim thisDist As Double
                    Dim MaxDist As Double
                    For i = 0 To p.Points.Count - 2
                        thisDist = modFormulas.getDistance(p.Points(i), p.Points(i + 1))
                        If thisDist > MaxDist Then MaxDist = thisDist
                    Next
                    thisDist = modFormulas.getDistance(p.Points(0), p.Points(p.Points.Count - 1))
                    If thisDist > MaxDist Then MaxDist = thisDist
                    Return MaxDist
                End If
            Catch ex As Exception
                ' Nothing converted to Double is 0.0, so any failure reports a length of 0.
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' For polylines this gives all vertices; for arcs it gives only the two end points, matching
    ''' StartPoint and EndPoint. On failure or with no parent it returns the empty collection
    ''' created first.
    ''' </summary>
    Public ReadOnly Property Points() As PointCollection
        Get
            Dim p As New PointCollection
            Try
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Dim pl As CsPolyline = ParentEntity
                        ' This returns the polyline's Points collection object itself, so whatever
                        ' that property hands out is what callers receive.
                        p = pl.Points
                    Case "CsArc"
                        Dim a As CsArc = ParentEntity
                        Select Case a.Type
                            Case CsArcType.CenterPoint
                                p.Add(a.Point2)
                                p.Add(a.Point3)
                            Case CsArcType.ThroughPoint
                                p.Add(a.Point1)
                                p.Add(a.Point3)
                        End Select
                End Select
            Catch ex As Exception
            End Try
            Return p
        End Get
    End Property

    ''' <summary>
    ''' The point at half the path's length, which is also where Update starts the leader and the
    ''' flow arrow. If the path cannot be evaluated, the result is the default (0,0).
    ''' </summary>
    Public ReadOnly Property MidPoint() As Point
        Get
            Try
                Dim tmpPoint As Point
                Dim tmpPoint2 As Point
                ParentEntity.Path.GetPointAtFractionLength(0.5, tmpPoint, tmpPoint2)
                Return tmpPoint
            Catch ex As Exception
                'Ignore error
            End Try
        End Get
    End Property

    ''' <summary>
    ''' An arc parent marks the pipe as a hop and a polyline does not. With any other parent type
    ''' the Select falls through and the default False is returned; a missing parent is caught and
    ''' also gives False.
    ''' </summary>
    Public ReadOnly Property IsPipeHop() As Boolean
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

    ''' <summary>
    ''' Fills the pipe from its Pipe row, then looks up the category name. It returns True only when
    ''' both rows exist.
    ''' </summary>
    Public Function LoadRecord(ByVal PipeKey As String) As Boolean

        Dim rs As New Recordset
        Dim SQL As String
        ' Single quotes in the key are doubled so the value stays inside one SQL string literal;
        ' for example, O'R becomes 'O''R'.
        SQL = "SELECT * FROM Pipe WHERE Key = '" & Replace(PipeKey, "'", "''") & "'"
        rs.Open(SQL, modMain.iConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' A recordset is positioned on a row only when it is at neither EOF nor BOF, so this test
        ' means the key matched.
        If Not rs.EOF And Not rs.BOF Then
            Key = rs.Fields("Key").Value
            CategoryKey = rs.Fields("PipeCategoryKey").Value
            Description = rs.Fields("Description").Value
            Label = rs.Fields("PipeSizeLabel").Value
            CFactor = rs.Fields("CFactor").Value
            Color = modConversions.convStringToMediaColor(rs.Fields("Color").Value)
            InsideDiameter = rs.Fields("InsideDiameter").Value
            DiameterType = rs.Fields("DiameterType").Value
            InletSize = rs.Fields("InletSize").Value
            InletType = rs.Fields("InletType").Value
            ListPrice = rs.Fields("ListPrice").Value
            DiscountRate = rs.Fields("DiscountRate").Value
            LaborRate = rs.Fields("LaborRate").Value
            EquipmentCode = rs.Fields("EquipmentCode").Value
            PartNumber = rs.Fields("PartNumber").Value
            SupplierCode = rs.Fields("SupplierCode").Value
        Else
            ' Clearing Key on a miss makes LayerName treat the pipe as unsized.
            Key = ""
            rs.Close()
            rs = Nothing
            Return False
        End If
        rs.Close()

        Dim rs2 As New Recordset
        Dim SQL2 As String
        ' When the category row is missing, the method returns False even though the pipe fields
        ' above are already filled.
        SQL2 = "SELECT * FROM PipeCategories WHERE Key = '" & Replace(CategoryKey, "'", "''") & "'"
        rs2.Open(SQL2, modMain.iConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs2.EOF And Not rs2.BOF Then
            CategoryName = rs2.Fields("Name").Value
        Else
            rs2.Close()
            rs2 = Nothing
            Return False
        End If
        rs2.Close()

        Return True

    End Function

    ''' <summary>
    ''' Writes the editable catalogue fields back to the existing Pipe row with the same Key. Key,
    ''' category and description are not written, and when no row matches, nothing is inserted.
    ''' </summary>
    Public Sub SaveRecord()

        Dim rs As New Recordset
        Dim SQL As String
        SQL = "SELECT * FROM Pipe WHERE Key = '" & Replace(Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking is opened here, unlike the read-only forward
        ' cursor in LoadRecord, because the row must be editable for Update.
        rs.Open(SQL, modMain.iConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("PipeSizeLabel").Value = Label
            rs.Fields("CFactor").Value = CFactor
            rs.Fields("Color").Value = modConversions.convColorToString(Color)
            rs.Fields("InsideDiameter").Value = InsideDiameter
            rs.Fields("DiameterType").Value = DiameterType
            rs.Fields("InletSize").Value = InletSize
            rs.Fields("InletType").Value = InletType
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

    ''' <summary>
    ''' Writes the pipe into a drawing file. Load must read the fields back in exactly this order.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' Load begins at Key, so this "CsPipe" tag must already have been read off the stream
        ' before Load is called.
        bw.Write("CsPipe")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(CategoryName)
        bw.Write(CategoryKey)
        bw.Write(Type)
        ' Only R, G and B are stored; the alpha channel is not saved. ListPrice, DiscountRate and
        ' LaborRate are not written either.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(Label)
        bw.Write(ShowLabel)
        bw.Write(CFactor)
        bw.Write(InsideDiameter)
        bw.Write(DiameterType)
        bw.Write(InletSize)
        bw.Write(InletType)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
        bw.Write(UseCustomLabelPoint)
        bw.Write(CustomLabelPoint.X)
        bw.Write(CustomLabelPoint.Y)
        bw.Write(DripDisabled)
    End Sub

    ''' <summary>
    ''' Reads fields in Save's order, skipping each one that did not exist in the file's revision,
    ''' so skipped fields keep their defaults. For example, a rev 20 file has ShowLabel, the custom
    ''' label point and DripDisabled, but not the three codes, which stay "".
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        CategoryName = br.ReadString
        CategoryKey = br.ReadString
        Type = br.ReadInt32
        ' FromRgb always produces a fully opaque colour. The three ReadByte calls are evaluated
        ' left to right, giving R, G, B in the order Save wrote them.
        Color = Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        Label = br.ReadString
        If rev > 15 Then ShowLabel = br.ReadBoolean()
        CFactor = br.ReadDouble
        InsideDiameter = br.ReadDouble
        DiameterType = br.ReadInt32
        InletSize = br.ReadInt32
        InletType = br.ReadInt32
        ' These reads come before the custom label point even though their revision gate is
        ' higher, because Save writes them in that position.
        If rev > 26 Then
            EquipmentCode = br.ReadString
            PartNumber = br.ReadString
            SupplierCode = br.ReadString
        End If
        If rev > 17 Then
            UseCustomLabelPoint = br.ReadBoolean
            CustomLabelPoint = New Point(br.ReadDouble, br.ReadDouble)
        End If
        If rev > 5 Then
            DripDisabled = br.ReadBoolean
        End If
    End Sub

    ''' <summary>
    ''' Copies the catalogue, label, colour and report/legend data into a new pipe. The copy has no
    ''' parent entity, and its custom label point and drip flag keep their defaults.
    ''' </summary>
    Friend Function Clone() As CsPipe
        Dim pi As New CsPipe

        pi.Key = Key
        pi.CategoryName = CategoryName
        pi.CategoryKey = CategoryKey
        pi.Type = Type
        pi.Description = Description
        pi.Type = Type
        pi.Label = Label
        pi.ShowLabel = ShowLabel
        pi.CFactor = CFactor
        pi.Color = Color
        pi.InsideDiameter = InsideDiameter
        pi.DiameterType = DiameterType
        pi.InletSize = InletSize
        pi.InletType = InletType
        pi.ListPrice = ListPrice
        pi.DiscountRate = DiscountRate
        pi.LaborRate = LaborRate
        pi.EquipmentCode = EquipmentCode
        pi.PartNumber = PartNumber
        pi.SupplierCode = SupplierCode
        pi.ReportQuantity = ReportQuantity
        pi.ReportKey = ReportKey
        pi.LegendColor = LegendColor
        pi.LegendLineStyle = LegendLineStyle
        pi.LegendLineThickness = LegendLineThickness
        pi.LegendLineScale = LegendLineScale

        Return pi
    End Function

    ''' <summary>
    ''' Opening and immediately closing a render context replaces a visual's content with nothing,
    ''' which erases both the leader and the label text.
    ''' </summary>
    Friend Sub ClearVisual()
        Dim dc As DrawingContext = DataVisual.RenderOpen
        Dim dc2 As DrawingContext = tdv.RenderOpen
        dc.Close()
        dc2.Close()
    End Sub

    ''' <summary>
    ''' Redraws the leader and label into the pipe's own visuals and, when hydraulics are open,
    ''' draws a flow arrow into the caller's dc. Positions computed here are cached for Export.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As DrawingContext, ByVal UpdateType As CsUpdateType)

        ' Both contexts are opened before any test, so every exit path that closes them empty also
        ' erases the previous drawing. That is how a hidden pipe loses its label.
        Dim pDC As DrawingContext = DataVisual.RenderOpen
        Dim tdc As DrawingContext = tdv.RenderOpen

        ' The pipe is drawn when its sheet is active, or its sheet is a master sheet and the
        ' active sheet shows master sheets, and only if its layer is visible. VB And/Or evaluate
        ' every operand, so both sheet lookups run even when the first test is already True.
        If (ParentEntity.SheetNumber = ParentEntity.Document.ActiveSheetNumber Or (ParentEntity.Document.Sheets.Item(ParentEntity.SheetNumber).IsMasterSheet And ParentEntity.Document.Sheets.Item(ParentEntity.Document.ActiveSheetNumber).ShowMasterSheet)) And ParentEntity.Document.Layers.Item(ParentEntity.Layer).Visible Then
            Dim pathPoint As Point
            Dim dir As Point
            Try
                ' Gives the midpoint and the path's tangent there. If the path cannot be
                ' evaluated, the contexts are closed empty and the visuals stay cleared.
                ParentEntity.Path.GetPointAtFractionLength(0.5, pathPoint, dir)
            Catch ex As Exception
                pDC.Close()
                tdc.Close()
                Exit Sub
            End Try
            If ParentEntity.Document.ShowPipeLeaders And Label <> "" And ShowLabel = True And Not Type = CsPipeType.Sleeving Then
                ' PipeLabelOffset is in feet and is converted to drawing units as the leader
                ' length.
                Dim leaderLen As Double = modConversions.convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLabelOffset)
                leaderStartPoint = pathPoint
                Dim angle As Double
                If UseCustomLabelPoint = False Then
                    ' The leader runs perpendicular to the tangent, folded into [0,180). For
                    ' example, a tangent angle of 170 gives 260, which folds to 80. A tangent of
                    ' 270 gives 360, which becomes 0. With getAngle in [0,360), automatic leaders
                    ' therefore never reach the Top anchors.
                    angle = modFormulas.getAngle(leaderStartPoint, New Point(leaderStartPoint.X + dir.X, leaderStartPoint.Y + dir.Y)) + 90
                    If angle >= 360 Then angle -= 360
                    If angle >= 180 Then angle -= 180
                    leaderEndPoint = modFormulas.getPointPolar(leaderStartPoint, leaderLen, angle)
                Else
                    leaderEndPoint = CustomLabelPoint
                    ' With a custom point, the angle is simply the direction from midpoint to that
                    ' point. It can lie anywhere in the circle, so all anchors become possible.
                    angle = modFormulas.getAngle(leaderStartPoint, leaderEndPoint)
                End If
                Dim labelColor As Color
                ' A selected entity draws its leader and text in selColorColor; otherwise the
                ' document's leader and label colours are used.
                If ParentEntity.Selected = False Then
                    pDC.DrawLine(New Pen(New SolidColorBrush(ParentEntity.Document.DocumentSettings.PipeLeaderColor), convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLeaderThickness)), leaderStartPoint, leaderEndPoint)
                    labelColor = ParentEntity.Document.DocumentSettings.PipeLabelColor
                Else
                    pDC.DrawLine(New Pen(New SolidColorBrush(selColorColor), convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLeaderThickness)), leaderStartPoint, leaderEndPoint)
                    labelColor = selColorColor
                End If

                ' Each 45° sector around a multiple of 45° picks the anchor, that is, the side of
                ' the text that sits on the leader end. For example, 100 falls in (67.5,112.5],
                ' giving BottomCenter, and 350 falls in (337.5,360), giving MiddleLeft.
                ' MiddleCenter is never chosen here.
                If angle >= 0 And angle <= 22.5 Then
                    labelAlignment = CsTextAlignment.MiddleLeft
                ElseIf angle > 22.5 And angle <= 67.5 Then
                    labelAlignment = CsTextAlignment.BottomLeft
                ElseIf angle > 67.5 And angle <= 112.5 Then
                    labelAlignment = CsTextAlignment.BottomCenter
                ElseIf angle > 112.5 And angle <= 157.5 Then
                    labelAlignment = CsTextAlignment.BottomRight
                ElseIf angle > 157.5 And angle <= 202.5 Then
                    labelAlignment = CsTextAlignment.MiddleRight
                ElseIf angle > 202.5 And angle <= 247.5 Then
                    labelAlignment = CsTextAlignment.TopRight
                ElseIf angle > 247.5 And angle <= 292.5 Then
                    labelAlignment = CsTextAlignment.TopCenter
                ElseIf angle > 292.5 And angle <= 337.5 Then
                    labelAlignment = CsTextAlignment.TopLeft
                ElseIf angle > 337.5 And angle < 360 Then
                    labelAlignment = CsTextAlignment.MiddleLeft
                End If
                Dim tmpFT As New FormattedText(Label, System.Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, New Typeface(New FontFamily("Arial"), FontStyles.Normal, FontWeights.Bold, FontStretches.Normal), modConversions.convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLabelSize), New SolidColorBrush(labelColor))
                Dim Width As Double = tmpFT.Width / 2
                Dim Height As Double = tmpFT.Height / 2
                Dim TrueHeight As Double = (tmpFT.Height - tmpFT.Extent) / 2
                ' The text's geometry bounds give the actual ink box relative to the origin, so
                ' the anchor lines up with the visible glyphs rather than the layout box with its
                ' leading.
                Dim tmpGeo As Geometry = tmpFT.BuildGeometry(New Point(0, 0))
                Width = tmpGeo.Bounds.Width / 2
                Height = tmpGeo.Bounds.Height / 2

                Dim pT As New Point(0, 0)
                ' The offsets are worked out in tdv's flipped space. For BottomLeft, the origin
                ' ends at (endX - Bounds.X, -(endY + Bounds.Y + Bounds.Height)), so the ink's
                ' bottom edge lands at tdv Y = -endY, and the flip maps that back to endY.
                pT = leaderEndPoint
                Select Case labelAlignment
                    Case CsTextAlignment.BottomLeft
                        pT.X -= tmpGeo.Bounds.X
                        pT.Y += tmpGeo.Bounds.Y + tmpGeo.Bounds.Height
                    Case CsTextAlignment.BottomCenter
                        pT.X -= tmpGeo.Bounds.X + Width
                        pT.Y += tmpGeo.Bounds.Y + tmpGeo.Bounds.Height
                    Case CsTextAlignment.BottomRight
                        pT.X -= (tmpGeo.Bounds.X + tmpGeo.Bounds.Width)
                        pT.Y += tmpGeo.Bounds.Y + tmpGeo.Bounds.Height
                    Case CsTextAlignment.MiddleLeft
                        pT.X -= tmpGeo.Bounds.X
                        ' The Middle anchors centre the layout box (FormattedText.Height) rather
                        ' than the ink box.
                        pT.Y += (tmpFT.Height / 2)
                    Case CsTextAlignment.MiddleCenter
                        pT.X -= tmpGeo.Bounds.X + Width
                        pT.Y += (tmpFT.Height / 2)
                    Case CsTextAlignment.MiddleRight
                        pT.X -= tmpGeo.Bounds.X + tmpGeo.Bounds.Width
                        pT.Y += (tmpFT.Height / 2)
                    Case CsTextAlignment.TopLeft
                        pT.X -= tmpGeo.Bounds.X
                        pT.Y += tmpGeo.Bounds.Y
                    Case CsTextAlignment.TopCenter
                        pT.X -= tmpGeo.Bounds.X + Width
                        pT.Y += tmpGeo.Bounds.Y
                    Case CsTextAlignment.TopRight
                        pT.X -= tmpGeo.Bounds.X + tmpGeo.Bounds.Width
                        pT.Y += tmpGeo.Bounds.Y
                End Select
                ' Negating Y cancels tdv's scale of -1, so the text ends up at the computed
                ' drawing position.
                pT.Y = pT.Y * -1
                tdc.DrawText(tmpFT, pT)
            End If
            If modInterface.IsHydraulicsOpen Then
                If HydraulicsSummary.IrrigationEntities.Contains(ParentEntity.Handle) Then
                    ' Rounding to 3 decimals treats tiny flows as none; for example, 0.0004 rounds
                    ' to 0 and no arrow is drawn.
                    If Math.Round(Flow, 3) > 0 Then
                        Dim ArrowPen As New Pen(New SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 0, 0, 255)), convFeetToUnits(csApp.Settings.HydraulicsFlowArrowSize) * 0.05)
                        Dim ArrowBrush As New SolidColorBrush(System.Windows.Media.Color.FromArgb(180, 0, 100, 255))
                        Dim ArrowPath As New PathGeometry
                        Dim ArrowFigure As New PathFigure
                        Dim ArrowLine1 As New PolyLineSegment
                        Dim tmpAngle As Double
                        ' Reversing by 180 and wrapping keeps tmpAngle within [0,360) when
                        ' getAngle returns a value in that range.
                        If FlowDirection = 0 Then
                            tmpAngle = getAngle(pathPoint, New Point(pathPoint.X + dir.X, pathPoint.Y + dir.Y))
                        Else
                            tmpAngle = getAngle(pathPoint, New Point(pathPoint.X + dir.X, pathPoint.Y + dir.Y)) + 180
                            If tmpAngle >= 360 Then tmpAngle -= 360
                        End If
                        ' A closed triangle with its apex at the midpoint and its other two
                        ' corners 1.12 × arrow size away, at ±27° around tmpAngle. The outline pen
                        ' is 5% of the arrow size.
                        ArrowFigure.StartPoint = pathPoint
                        ArrowLine1.Points.Add(getPointPolar(pathPoint, convFeetToUnits(csApp.Settings.HydraulicsFlowArrowSize) * 1.12, tmpAngle - 27))
                        ArrowLine1.Points.Add(getPointPolar(pathPoint, convFeetToUnits(csApp.Settings.HydraulicsFlowArrowSize) * 1.12, tmpAngle + 27))
                        ArrowFigure.Segments.Add(ArrowLine1)
                        ArrowFigure.IsClosed = True
                        ArrowPath.Figures.Add(ArrowFigure)
                        ' The arrow goes into the caller's dc rather than DataVisual, so
                        ' ClearVisual and the hidden-pipe exit do not erase it.
                        dc.DrawGeometry(ArrowBrush, ArrowPen, ArrowPath)
                    End If
                End If
            End If
        End If
        pDC.Close()
        tdc.Close()

    End Sub

    ''' <summary>
    ''' Earlier variant of Update. It reads settings from csApp.Settings instead of the document,
    ''' ignores master sheets, places text by the layout box instead of ink bounds, draws no flow
    ''' arrow and does not update the fields Export reads.
    ''' </summary>
    Friend Sub Update_Old(ByRef dc As DrawingContext, ByVal UpdateType As CsUpdateType)

        Dim pDC As DrawingContext = DataVisual.RenderOpen
        Dim tdc As DrawingContext = tdv.RenderOpen

        ' Leader visibility is tested together with layer and sheet here, so when leaders are off
        ' nothing is drawn, and the opened contexts are closed empty.
        If ParentEntity.Document.Layers.Item(ParentEntity.Layer).Visible And ParentEntity.Document.ShowPipeLeaders And ParentEntity.Document.ActiveSheetNumber = ParentEntity.SheetNumber Then
            If Label <> "" Then
                If ShowLabel = True Then
                    If Not Type = CsPipeType.Sleeving Then
                        Dim pathPoint As Point
                        Dim dir As Point
                        Dim leaderLen As Double = modConversions.convFeetToUnits(csApp.Settings.PipeLabelOffset)
                        Dim lblEndPoint As Point
                        Dim angledir As Double
                        Try
                            ParentEntity.Path.GetPointAtFractionLength(0.5, pathPoint, dir)
                        Catch ex As Exception
                            pDC.Close()
                            tdc.Close()
                            Exit Sub
                        End Try
                        If UseCustomLabelPoint = False Then
                            ' dir is turned from a tangent vector into a point one tangent step
                            ' along the path, which is what getAngle expects as its second
                            ' argument.
                            dir = New Point(pathPoint.X + dir.X, pathPoint.Y + dir.Y)
                            angledir = modFormulas.getAngle(pathPoint, dir) + 90
                            If angledir >= 360 Then angledir -= 360
                            If angledir >= 180 Then angledir -= 180
                            lblEndPoint = modFormulas.getPointPolar(pathPoint, leaderLen, angledir)
                        Else
                            lblEndPoint = CustomLabelPoint
                            angledir = modFormulas.getAngle(pathPoint, lblEndPoint)
                        End If
                        Dim labelColor As Color
                        If ParentEntity.Selected = False Then
                            pDC.DrawLine(New Pen(New SolidColorBrush(csApp.Settings.PipeLeaderColor), convFeetToUnits(csApp.Settings.PipeLeaderThickness)), pathPoint, lblEndPoint)
                            labelColor = csApp.Settings.PipeLabelColor
                        Else
                            pDC.DrawLine(New Pen(New SolidColorBrush(selColorColor), convFeetToUnits(csApp.Settings.PipeLeaderThickness)), pathPoint, lblEndPoint)
                            labelColor = selColorColor
                        End If

                        Dim Label_Alignment As CsTextAlignment
                        Label_Alignment = CsTextAlignment.BottomLeft
                        If angledir >= 0 And angledir <= 22.5 Then
                            Label_Alignment = CsTextAlignment.MiddleLeft
                        ElseIf angledir > 22.5 And angledir <= 67.5 Then
                            Label_Alignment = CsTextAlignment.BottomLeft
                        ElseIf angledir > 67.5 And angledir <= 112.5 Then
                            Label_Alignment = CsTextAlignment.BottomCenter
                        ElseIf angledir > 112.5 And angledir <= 157.5 Then
                            Label_Alignment = CsTextAlignment.BottomRight
                        ElseIf angledir > 157.5 And angledir <= 202.5 Then
                            Label_Alignment = CsTextAlignment.MiddleRight
                        ElseIf angledir > 202.5 And angledir <= 247.5 Then
                            Label_Alignment = CsTextAlignment.TopRight
                        ElseIf angledir > 247.5 And angledir <= 292.5 Then
                            Label_Alignment = CsTextAlignment.TopCenter
                        ElseIf angledir > 292.5 And angledir <= 337.5 Then
                            Label_Alignment = CsTextAlignment.TopLeft
                        ElseIf angledir > 337.5 And angledir < 360 Then
                            Label_Alignment = CsTextAlignment.MiddleLeft
                        End If

                        Dim tmpFT As New FormattedText(Label, System.Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, New Typeface(New FontFamily("Arial"), FontStyles.Normal, FontWeights.Bold, FontStretches.Normal), modConversions.convFeetToUnits(csApp.Settings.PipeLabelSize), New SolidColorBrush(labelColor))
                        Dim Width As Double = tmpFT.Width / 2
                        Dim Height As Double = tmpFT.Height / 2

                        Dim pT As New Point(0, 0)

                        ' Offsets here use the FormattedText box. For example, BottomRight shifts
                        ' left by the full text width and down by its full height before the Y
                        ' negation.
                        pT = lblEndPoint
                        Select Case Label_Alignment
                            Case CsTextAlignment.BottomLeft
                                pT.X -= 0
                                pT.Y += tmpFT.Height
                            Case CsTextAlignment.BottomCenter
                                pT.X -= Width
                                pT.Y += tmpFT.Height
                            Case CsTextAlignment.BottomRight
                                pT.X -= tmpFT.Width
                                pT.Y += tmpFT.Height
                            Case CsTextAlignment.MiddleLeft
                                pT.X -= 0
                                pT.Y += Height
                            Case CsTextAlignment.MiddleCenter
                                pT.X -= Width
                                pT.Y += Height
                            Case CsTextAlignment.MiddleRight
                                pT.X -= tmpFT.Width
                                pT.Y += Height
                            Case CsTextAlignment.TopLeft
                                pT.X -= 0
                                pT.Y += 0
                            Case CsTextAlignment.TopCenter
                                pT.X -= Width
                                pT.Y += 0
                            Case CsTextAlignment.TopRight
                                pT.X -= tmpFT.Width
                                pT.Y += 0
                        End Select
                        pT.Y = pT.Y * -1
                        tdc.DrawText(tmpFT, pT)
                    End If
                End If
            End If
        End If
        pDC.Close()
        tdc.Close()

    End Sub

    ''' <summary>
    ''' Prints the leader and label through GDI+, repeating Update's placement logic with
    ''' System.Drawing types. It opens the WPF contexts but draws nothing into them.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

        Dim doc As CsDocument
        doc = ParentEntity.Document

        Dim pDC As DrawingContext = DataVisual.RenderOpen
        Dim tdc As DrawingContext = tdv.RenderOpen

        ' The visibility and label conditions are combined into one test, so when it fails nothing
        ' is printed at all.
        If (ParentEntity.SheetNumber = ParentEntity.Document.ActiveSheetNumber Or (ParentEntity.Document.Sheets.Item(ParentEntity.SheetNumber).IsMasterSheet And ParentEntity.Document.Sheets.Item(ParentEntity.Document.ActiveSheetNumber).ShowMasterSheet)) And ParentEntity.Document.Layers.Item(ParentEntity.Layer).Visible And ParentEntity.Document.ShowPipeLeaders And Label <> "" And ShowLabel = True And Not Type = CsPipeType.Sleeving Then
            Dim pTemp As Point
            Dim dirTemp As Point
            Dim leaderLen As Double = modConversions.convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLabelOffset)
            Dim lblEndPoint As Point
            Dim angledir As Double
            Try
                ParentEntity.Path.GetPointAtFractionLength(0.5, pTemp, dirTemp)
            Catch ex As Exception
                ' If the path cannot be evaluated, nothing is printed.
                Exit Sub
            End Try
            If UseCustomLabelPoint = False Then
                dirTemp = New Point(pTemp.X + dirTemp.X, pTemp.Y + dirTemp.Y)
                angledir = modFormulas.getAngle(pTemp, dirTemp) + 90
                If angledir >= 360 Then angledir -= 360
                If angledir >= 180 Then angledir -= 180
                lblEndPoint = modFormulas.getPointPolar(pTemp, leaderLen, angledir)
            Else
                lblEndPoint = CustomLabelPoint
                angledir = modFormulas.getAngle(pTemp, lblEndPoint)
            End If

            Dim labelColor As System.Drawing.Color
            If ParentEntity.Selected = False Then
                ' GDI+ takes single-precision coordinates, so the leader ends are narrowed with
                ' CSng.
                g.DrawLine(New System.Drawing.Pen(convColor(ParentEntity.Document.DocumentSettings.PipeLeaderColor), convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLeaderThickness)), CSng(pTemp.X), CSng(pTemp.Y), CSng(lblEndPoint.X), CSng(lblEndPoint.Y))
                labelColor = convColor(ParentEntity.Document.DocumentSettings.PipeLabelColor)
            Else
                g.DrawLine(New System.Drawing.Pen(convColor(selColorColor), convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLeaderThickness)), CSng(pTemp.X), CSng(pTemp.Y), CSng(lblEndPoint.X), CSng(lblEndPoint.Y))
                labelColor = convColor(selColorColor)
            End If
            Dim Label_Alignment As CsTextAlignment
            Label_Alignment = CsTextAlignment.BottomLeft
            If angledir >= 0 And angledir <= 22.5 Then
                Label_Alignment = CsTextAlignment.MiddleLeft
            ElseIf angledir > 22.5 And angledir <= 67.5 Then
                Label_Alignment = CsTextAlignment.BottomLeft
            ElseIf angledir > 67.5 And angledir <= 112.5 Then
                Label_Alignment = CsTextAlignment.BottomCenter
            ElseIf angledir > 112.5 And angledir <= 157.5 Then
                Label_Alignment = CsTextAlignment.BottomRight
            ElseIf angledir > 157.5 And angledir <= 202.5 Then
                Label_Alignment = CsTextAlignment.MiddleRight
            ElseIf angledir > 202.5 And angledir <= 247.5 Then
                Label_Alignment = CsTextAlignment.TopRight
            ElseIf angledir > 247.5 And angledir <= 292.5 Then
                Label_Alignment = CsTextAlignment.TopCenter
            ElseIf angledir > 292.5 And angledir <= 337.5 Then
                Label_Alignment = CsTextAlignment.TopLeft
            ElseIf angledir > 337.5 And angledir < 360 Then
                Label_Alignment = CsTextAlignment.MiddleLeft
            End If

            Dim path As New System.Drawing.Drawing2D.GraphicsPath
            Dim pnt As New System.Drawing.PointF
            Dim fontfam As New System.Drawing.FontFamily("Arial")
            Dim Matrix As New System.Drawing.Drawing2D.Matrix

            Dim rText As New System.Drawing.RectangleF

            ' The label anchor is negated into the flipped Y of the text path so the same offsets
            ' as Update can be applied.
            pnt = modCAD.convPoint(lblEndPoint)
            pnt.Y = -pnt.Y
            Dim lntYOffset As Integer
            lntYOffset = 1
            ' This first path is built at the origin only to measure the text's ink bounds; the
            ' second is built to be drawn.
            path.AddString(Label, fontfam, lntYOffset, modConversions.convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLabelSize), New System.Drawing.PointF(0, 0), System.Drawing.StringFormat.GenericDefault)
            rText = path.GetBounds()
            Dim tWidth As Double = rText.Width / 2
            Dim tHeight As Double = rText.Height / 2
            Select Case Label_Alignment
                Case CsTextAlignment.BottomLeft
                    pnt.X -= rText.X
                    ' For BottomLeft, pnt.Y becomes -endY - (rText.Y + rText.Height). After the
                    ' matrix below, the ink's bottom edge sits at endY.
                    pnt.Y -= rText.Height + rText.Y
                Case CsTextAlignment.BottomCenter
                    pnt.X -= tWidth + rText.X
                    pnt.Y -= rText.Height + rText.Y
                Case CsTextAlignment.BottomRight
                    pnt.X -= rText.Width + rText.X
                    pnt.Y -= rText.Height + rText.Y
                Case CsTextAlignment.MiddleLeft
                    pnt.X -= rText.X
                    pnt.Y -= tHeight + rText.Y
                Case CsTextAlignment.MiddleCenter
                    pnt.X -= tWidth + rText.X
                    pnt.Y -= tHeight + rText.Y
                Case CsTextAlignment.MiddleRight
                    pnt.X -= rText.Width + rText.X
                    pnt.Y -= tHeight + rText.Y
                Case CsTextAlignment.TopLeft
                    pnt.X -= rText.X
                    pnt.Y -= 0
                Case CsTextAlignment.TopCenter
                    pnt.X -= tWidth + rText.X
                    pnt.Y -= 0
                Case CsTextAlignment.TopRight
                    pnt.X -= rText.Width + rText.X
                    pnt.Y -= 0
            End Select
            ' System.Drawing matrices prepend by default, so each glyph point is flipped by
            ' Scale(1,-1) first and then translated. A local y goes to -y + endY + offset.
            Matrix.Translate(pnt.X, -pnt.Y)
            Matrix.Scale(1, -1)
            ' A fresh path is built because the measuring path was only needed for its bounds;
            ' this copy is transformed and filled.
            path = New System.Drawing.Drawing2D.GraphicsPath
            path.AddString(Label, fontfam, lntYOffset, modConversions.convFeetToUnits(ParentEntity.Document.DocumentSettings.PipeLabelSize), New System.Drawing.PointF(0, 0), System.Drawing.StringFormat.GenericDefault)
            path.Transform(Matrix)
            g.FillPath(New System.Drawing.SolidBrush(labelColor), path)
        End If

    End Sub

    ''' <summary>
    ''' Adds the label leader as a two-vertex polyline and the label as multiline text to a DXF
    ''' model, on the "Pipe Label Leaders" and "Pipe Label Text" layers. Those layers and the
    ''' "ByLayer" line type must already exist in mdl.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel)

        ' Only ShowLabel and Type are tested here, so the written geometry is whatever the last
        ' Update cached, or (0,0) and BottomLeft if Update never drew a label.
        If ShowLabel = True And Not Type = CsPipeType.Sleeving Then
            Dim leaderLine As New WW.Cad.Model.Entities.DxfLwPolyline
            Dim leaderVertex As New WW.Cad.Model.Entities.DxfLwPolyline.Vertex
            leaderLine.Layer = mdl.Layers.Item("Pipe Label Leaders")
            leaderLine.LineType = mdl.LineTypes.Item("ByLayer")
            leaderLine.Color = WW.Cad.Model.Entities.EntityColors.ByLayer
            leaderLine.Vertices.Add(convDxfPoint(leaderStartPoint))
            leaderLine.Vertices.Add(convDxfPoint(leaderEndPoint))
            mdl.Entities.Add(leaderLine)

            Dim lblText As New WW.Cad.Model.Entities.DxfMText
            Dim lblInsertPoint As New WW.Math.Point3D
            lblInsertPoint = New WW.Math.Point3D
            lblInsertPoint.X = leaderEndPoint.X
            lblInsertPoint.Y = leaderEndPoint.Y
            lblText.InsertionPoint = lblInsertPoint
            ' BottomLeft is a default that the Select below overrides for every anchor Update can
            ' choose.
            lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomLeft
            ' The "PipeLabels" text style is set up through modTranslateDwg before it is looked up
            ' by name on the next line.
            modTranslateDwg.setDxfTextStyle(mdl, "PipeLabels", "Arial", True, False)
            lblText.Style = mdl.TextStyles.Item("PipeLabels")
            ' The text height comes from the active document's settings rather than the parent
            ' entity's document.
            lblText.Height = modConversions.convFeetToUnits(csApp.ActiveDocument.DocumentSettings.PipeLabelSize)
            lblText.Layer = mdl.Layers.Item("Pipe Label Text")
            lblText.Color = WW.Cad.Model.Entities.EntityColors.ByLayer
            Select Case labelAlignment
                Case CsTextAlignment.TopLeft
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.TopLeft
                Case CsTextAlignment.TopCenter
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.TopCenter
                Case CsTextAlignment.TopRight
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.TopRight
                Case CsTextAlignment.MiddleLeft
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.MiddleLeft
                Case CsTextAlignment.MiddleCenter
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.MiddleCenter
                Case CsTextAlignment.MiddleRight
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.MiddleRight
                Case CsTextAlignment.BottomLeft
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomLeft
                Case CsTextAlignment.BottomCenter
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomCenter
                Case CsTextAlignment.BottomRight
                    lblText.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomRight
            End Select

            lblText.Text = Label
            mdl.Entities.Add(lblText)
        End If

    End Function
End Class
