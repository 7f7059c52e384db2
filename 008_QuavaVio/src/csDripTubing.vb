' Links a drip tubing catalog item to a drawing polyline or curve, loads its catalog data and
' pressure-flow table from the database through ADODB, and writes and reads it in the binary
' project stream. It derives length and emitter flow from the parent shape, tests whether points,
' pipes or other tubing touch it, draws a zone label into its own visual and exports that label to
' DXF. ParentEntity is shared state for nearly everything here: it must be assigned before
' geometry, Update or Export are used, and Type should be set before it because the layer chosen
' on assignment depends on Type. PSI selects which Performance entry every flow figure uses.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Math.Geometry
Imports System.Windows.Media.Color
Imports System.Windows
Imports System.Windows.Ink
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects
Imports System.Windows.Shapes
Imports System.Math
Imports System.Printing
Imports ADODB

Public Class CsDripTubing
    Inherits CsDataObject

    Public CategoryKey As String = ""
    Public CategoryName As String = ""
    ''' <summary>
    ''' Type decides the layer name, whether the outline is treated as a closed ring in the
    ''' connection tests, and whether Length measures the line or estimates from the enclosed area.
    ''' </summary>
    Public Type As CsDripTubingType = CsDripTubingType.SingleLine
    Public CFactor As Double
    ''' <summary>
    ''' Divided by 12 wherever it meets a length in feet, so Length and Flow treat it as inches.
    ''' </summary>
    Public EmitterSpacing As Double
    ''' <summary>
    ''' LoadRecord sets this equal to EmitterSpacing; SaveRecord never writes it back, although the
    ''' binary Save does.
    ''' </summary>
    Public RowSpacing As Double
    Public InsideDiameter As Double
    Public DiameterType As CsInsideDiameterType = CsInsideDiameterType.Inches
    Public InletSize As Integer
    Public InletType As Integer
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    ''' <summary>
    ''' Key of the Performance entry used by CurrentPerformance; LoadRecord fills it from the
    ''' tubing's DefaultPerformanceKey column.
    ''' </summary>
    Public PSI As String
    Public Performance As CsTubingPerformance = New CsTubingPerformance
    Public Elevation As Double = 0
    ''' <summary>
    ''' Typed as CsPolyline although ParentEntity accepts Object; every parent passes through the
    ''' property setter.
    ''' </summary>
    Private pParent As CsPolyline
    Private pAssigned As Boolean
    Public WaterSourceId As Integer = 1
    Public ZoneId As Integer = 0
    Public SubTubing As New Collection

    Public Sub New()
        ' Mirrors the Y axis of everything drawn into DataVisual; Update negates the label's Y so
        ' that after this flip the text lands at the drawing's Y coordinate.
        DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub

    Public Property ParentEntity As Object
        Get
            Return pParent
        End Get
        Set(value As Object)
            ' A WPF visual can have only one parent, so it is removed from the previous parent's
            ' children before it is added to the new one.
            If pParent IsNot Nothing Then pParent.EntityVisual.Children.Remove(DataVisual)
            pParent = value

            ' The new value must not be Nothing, since its visual, document and layer are all used
            ' at once.
            pParent.EntityVisual.Children.Add(DataVisual)
            ' Makes sure the layer for the current Type exists in the document before the parent
            ' is moved onto it.
            pParent.Document.SetLayer(LayerName, CsLayer.CsLayerType.General)
            pParent.Layer = LayerName
        End Set
    End Property

    Public ReadOnly Property Handle As String
        Get
            Try
                ' Late-bound; with no parent, or a parent lacking a Handle, the error is swallowed
                ' and an empty string is returned.
                Return ParentEntity.Handle
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Property Assigned As Boolean
        Get
            Return pAssigned
        End Get
        Set(ByVal value As Boolean)
            pAssigned = value
        End Set
    End Property
    Public ReadOnly Property CurrentPerformance() As CsPressureFlow
        Get
            Dim tmp As New CsPressureFlow
            Try
                ' If PSI is Nothing or not found in Performance, the exception is ignored and a
                ' new, empty CsPressureFlow comes back, so Flow silently uses its default flow.
                tmp = Performance.Item(PSI)
            Catch ex As Exception
            End Try
            Return tmp
        End Get
    End Property
    Public ReadOnly Property InsideDiameterInInches As Double
        Get
            If DiameterType = CsInsideDiameterType.Inches Then
                Return InsideDiameter
            Else
                ' Any DiameterType other than Inches is taken as millimetres.
                Return convMmToInches(InsideDiameter)
            End If
        End Get
    End Property

  
    Public ReadOnly Property LayerName As String
        Get
            ' Area and SingleLine share one layer; a Type outside these three cases gives Nothing.
            Select Case Type
                Case CsDripTubingType.Area
                    Return "Drip Tubing"
                Case CsDripTubingType.Boundary
                    Return "Drip Tubing Boundary"
                Case CsDripTubingType.SingleLine
                    Return "Drip Tubing"
            End Select
        End Get
    End Property
    Public ReadOnly Property StartPoint As Windows.Point
        Get
            Try
                ' Chooses by the runtime type name; any other parent type, or no parent at all,
                ' makes the getter fall through and return a default Point at (0,0).
                Dim tmpType As String = ParentEntity.GetType.Name
                Select Case tmpType
                    Case "CsPolyline"
                        Dim tmpPolyline As CsPolyline
                        tmpPolyline = ParentEntity
                        With tmpPolyline
                            Return .Points(0)
                        End With
                    Case "CsCurve"
                        Dim tmpCurve As CsCurve
                        tmpCurve = ParentEntity
                        With tmpCurve
                            Return .Points(0)
                        End With
                End Select
            Catch ex As Exception
            End Try

        End Get
    End Property
    Public ReadOnly Property EndPoint As Windows.Point
        Get
            Try
                Dim tmpType As String = ParentEntity.GetType.Name
                Select Case tmpType
                    Case "CsPolyline"
                        Dim tmpPolyline As CsPolyline
                        tmpPolyline = ParentEntity
                        With tmpPolyline
                            ' Last vertex; an empty point list throws here and also yields the
                            ' default Point.
                            Return .Points(.Points.Count - 1)
                        End With
                    Case "CsCurve"
                        Dim tmpCurve As CsCurve
                        tmpCurve = ParentEntity
                        With tmpCurve
                            Return .Points(.Points.Count - 1)
                        End With
                End Select
            Catch ex As Exception
            End Try
        End Get
    End Property
    Public ReadOnly Property Points As Object
        Get
            ' Returns an empty collection when there is no parent or its type is not handled, so
            ' callers that index Points(0) will fail in that case.
            Dim tmp As New PointCollection
            Try
                Dim tmpType As String = ParentEntity.GetType.Name
                Select Case tmpType
                    Case "CsPolyline"
                        Dim tmpPolyline As CsPolyline
                        tmpPolyline = ParentEntity
                        tmp = tmpPolyline.Points
                    Case "CsCurve"
                        Dim tmpcurve As CsCurve
                        tmpcurve = ParentEntity
                        tmp = tmpcurve.Points
                End Select
            Catch ex As Exception
            End Try
            Return tmp
        End Get
    End Property
    Public ReadOnly Property Length As Double
        Get
            Dim tmpPolyline As CsPolyline
            tmpPolyline = ParentEntity
            ' The parent is cast to CsPolyline for every type, so this measure expects a polyline
            ' parent.
            If Type = CsDripTubingType.SingleLine Then
                Return tmpPolyline.Length
            Else
                Dim tmpArea As Double
                Dim tmpMax As Double
                Dim tmp2 As Double
                ' For area-type tubing, runs are spaced RowSpacing apart, so the length is area
                ' divided by row spacing: 400 sq ft at an 18 in spacing gives 20 / 1.5 * 20 =
                ' 266.67 ft.
                tmpArea = tmpPolyline.Area
                tmp2 = Math.Sqrt(tmpArea)
                If csApp.Units = CsUnits.English Then
                    tmpMax = tmp2 / (RowSpacing / 12) * tmp2
                Else
                    ' In metric the row spacing is first turned into feet, then converted into
                    ' drawing units so it matches the area's units.
                    tmpMax = tmp2 / convFeetToUnits(RowSpacing / 12) * tmp2
                End If

                Return tmpMax
            End If


        End Get
    End Property
    Public ReadOnly Property Flow As Double
        Get
            Dim tmp As Double
            Try
                If Type <> CsDripTubingType.Boundary Then
                    ' Emitter count is whole emitters along the length in feet times flow per
                    ' emitter at PSI: 100 ft at 12 in spacing is Floor(100 / 1) = 100 emitters,
                    ' times 0.5 gives 50. Boundary tubing carries no flow, and any error also
                    ' gives 0.
                    tmp = Math.Floor(convUnitsToFeet(Length) / (EmitterSpacing / 12)) * CurrentPerformance.Flow
                Else
                    tmp = 0
                End If

            Catch ex As Exception
                tmp = 0
            End Try
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Runs three queries in order (tubing row, category name, then performance rows sorted by
    ''' ascending pressure) and returns False if the tubing or its category is missing. Single
    ''' quotes are doubled so keys can be embedded in the SQL literal; cursor 0 with lock 1 is ADODB
    ''' forward-only, read-only.
    ''' </summary>
    Public Function LoadRecord(ByVal PipeKey As String) As Boolean
        Dim strSQL As String
        Dim tmpRs As New ADODB.Recordset
        Dim strsql2 As String
        Dim tmpRs2 As New ADODB.Recordset
        Dim strsql3 As String
        Dim tmpRs3 As New ADODB.Recordset


        strSQL = "SELECT * FROM Tubing WHERE Key = '" & Replace(PipeKey, "'", "''") & "'"
        tmpRs.Open(strSQL, iConn, 0, 1)

        If tmpRs.EOF = False And tmpRs.BOF = False Then
            Try
                ' If any field fails to convert, the recordset is closed and the error is rethrown
                ' to the caller.
                Key = tmpRs.Fields("Key").Value
                CategoryKey = tmpRs.Fields("TubingCategoryKey").Value
                Description = tmpRs.Fields("Description").Value
                CFactor = tmpRs.Fields("CFactor").Value
                Color = convStringToMediaColor(tmpRs.Fields("Color").Value)
                EmitterSpacing = tmpRs.Fields("EmitterSpacing").Value
                ' The catalog holds no separate row spacing, so row spacing starts equal to
                ' emitter spacing.
                RowSpacing = EmitterSpacing
                InsideDiameter = tmpRs.Fields("InsideDiameter").Value
                DiameterType = tmpRs.Fields("DiameterType").Value
                InletSize = tmpRs.Fields("InletSize").Value
                InletType = tmpRs.Fields("InletType").Value
                ListPrice = tmpRs.Fields("ListPrice").Value
                DiscountRate = tmpRs.Fields("DiscountRate").Value
                LaborRate = tmpRs.Fields("LaborRate").Value
                EquipmentCode = tmpRs.Fields("EquipmentCode").Value
                PartNumber = tmpRs.Fields("PartNumber").Value
                SupplierCode = tmpRs.Fields("SupplierCode").Value
                PSI = tmpRs.Fields("DefaultPerformanceKey").Value
            Catch
                tmpRs.Close()
                Throw
            End Try

        Else
            ' Key is cleared so the object no longer refers to a catalog row.
            Key = ""
            tmpRs.Close()
            tmpRs = Nothing
            Return False
        End If
        tmpRs.Close()


        strsql2 = "SELECT * FROM TubingCategories WHERE Key = '" & Replace(CategoryKey, "'", "''") & "'"
        tmpRs2.Open(strsql2, iConn, 0, 1)
        If tmpRs2.EOF = False And tmpRs2.BOF = False Then
            CategoryName = tmpRs2.Fields("Name").Value
        Else
            ' Returning False here still leaves all the tubing fields loaded above in place.
            tmpRs2.Close()
            tmpRs2 = Nothing
            Return False
        End If
        tmpRs2.Close()

        ' A fresh table is made so reloading never piles new rows on top of old ones.
        Performance = New CsTubingPerformance
        ' Ascending pressure order is kept in Performance, which Save and Clone preserve.
        strsql3 = "SELECT * FROM TubingPerformance WHERE TubingKey = '" & Replace(Key, "'", "''") & "' ORDER BY Pressure ASC"
        tmpRs3.Open(strsql3, iConn, 0, 1)
        Do Until tmpRs3.EOF
            Dim tmpPerf As New CsPressureFlow
            tmpPerf.Key = tmpRs3.Fields("Key").Value
            tmpPerf.Pressure = tmpRs3.Fields("Pressure").Value
            tmpPerf.Flow = tmpRs3.Fields("Flow").Value
            Performance.Add(tmpPerf)
            tmpRs3.MoveNext()
        Loop
        tmpRs3.Close()
        Return True
    End Function
    ''' <summary>
    ''' Updates the existing catalog row for Key, opened as keyset with optimistic locking; if no
    ''' row matches, nothing is written and no row is inserted. Description, category, row spacing
    ''' and PSI are not saved.
    ''' </summary>
    Public Sub SaveRecord()
        Dim strsql As String
        Dim tmpRs As New ADODB.Recordset

        strsql = "SELECT * FROM Tubing WHERE Key = '" & Replace(Key, "'", "''") & "'"
        tmpRs.Open(strsql, iConn, 1, 3)

        If tmpRs.EOF = False And tmpRs.BOF = False Then
            tmpRs.Fields("CFactor").Value = CFactor
            tmpRs.Fields("Color").Value = convColorToString(Color)
            tmpRs.Fields("EmitterSpacing").Value = EmitterSpacing
            tmpRs.Fields("InsideDiameter").Value = InsideDiameter
            tmpRs.Fields("DiameterType").Value = DiameterType
            tmpRs.Fields("InletSize").Value = InletSize
            tmpRs.Fields("InletType").Value = InletType
            tmpRs.Fields("ListPrice").Value = ListPrice
            tmpRs.Fields("DiscountRate").Value = DiscountRate
            tmpRs.Fields("LaborRate").Value = LaborRate
            tmpRs.Fields("EquipmentCode").Value = EquipmentCode
            tmpRs.Fields("PartNumber").Value = PartNumber
            tmpRs.Fields("SupplierCode").Value = SupplierCode

            tmpRs.Update()
        End If
        tmpRs.Close()

    End Sub
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' Type tag written first; Load starts reading at Key, so the tag must already have been
        ' read before Load is called.
        bw.Write("CsDripTubing")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(CategoryName)
        bw.Write(CategoryKey)
        bw.Write(CType(Type, Integer))
        ' Only red, green and blue are stored; Load rebuilds the colour with FromRgb, so alpha
        ' comes back fully opaque.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(CFactor)
        bw.Write(EmitterSpacing)
        bw.Write(RowSpacing)
        bw.Write(InsideDiameter)
        bw.Write(CType(DiameterType, Integer))
        bw.Write(InletSize)
        bw.Write(InletType)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
        bw.Write(PSI)
        ' The count comes before the entries so Load knows how many triples of key, pressure and
        ' flow to read.
        bw.Write(Performance.Count)
        For Each tmpPSI As CsPressureFlow In Performance
            bw.Write(tmpPSI.Key)
            bw.Write(tmpPSI.Pressure)
            bw.Write(tmpPSI.Flow)
        Next
        ' Elevation then ZoneId, the same order Load reads them. Price and labor rates are not
        ' part of the binary form.
        bw.Write(Elevation)
        bw.Write(ZoneId)
    End Sub
    ''' <summary>
    ''' Field order must mirror Save exactly. rev gates fields added later: equipment, part and
    ''' supplier codes need rev above 26, ZoneId above 24 and Elevation above 71, and older files
    ''' keep the field defaults.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        CategoryName = br.ReadString
        CategoryKey = br.ReadString
        ' The stored integers convert back to the enum values that Save wrote with CType.
        Type = br.ReadInt32
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        CFactor = br.ReadDouble
        EmitterSpacing = br.ReadDouble
        RowSpacing = br.ReadDouble
        InsideDiameter = br.ReadDouble
        DiameterType = br.ReadInt32
        InletSize = br.ReadInt32
        InletType = br.ReadInt32
        If rev > 26 Then
            EquipmentCode = br.ReadString
            PartNumber = br.ReadString
            SupplierCode = br.ReadString
        End If
        PSI = br.ReadString
        Dim tmpPsiCount As Integer = br.ReadInt32
        For i As Integer = 1 To tmpPsiCount
            Dim tmpPSi As New CsPressureFlow
            tmpPSi.Key = br.ReadString
            tmpPSi.Pressure = br.ReadDouble
            tmpPSi.Flow = br.ReadDouble
            ' Entries are appended to the existing Performance, which is empty on a newly
            ' constructed object.
            Performance.Add(tmpPSi)
        Next
        If rev > 71 Then
            Elevation = br.ReadDouble
        End If
        If rev > 24 Then
            ZoneId = br.ReadInt32
        End If
    End Sub

    ''' <summary>
    ''' Builds a detached copy whose performance table has new CsPressureFlow objects, so editing
    ''' the clone's table leaves this one untouched. ParentEntity, ZoneId, WaterSourceId and
    ''' Assigned are not copied, so the clone keeps their defaults and has no parent.
    ''' </summary>
    Friend Function Clone() As CsDripTubing
        'Returns a clone of the tubing
        Dim tmpClone As New CsDripTubing
        tmpClone.Key = Key
        tmpClone.CategoryName = CategoryName
        tmpClone.CategoryKey = CategoryKey
        tmpClone.Type = Type
        tmpClone.Description = Description
        tmpClone.Type = Type
        tmpClone.CFactor = CFactor
        tmpClone.Color = Color
        tmpClone.EmitterSpacing = EmitterSpacing
        tmpClone.RowSpacing = RowSpacing
        tmpClone.InsideDiameter = InsideDiameter
        tmpClone.DiameterType = DiameterType
        tmpClone.InletSize = InletSize
        tmpClone.InletType = InletType
        tmpClone.ListPrice = ListPrice
        tmpClone.DiscountRate = DiscountRate
        tmpClone.LaborRate = LaborRate
        tmpClone.EquipmentCode = EquipmentCode
        tmpClone.PartNumber = PartNumber
        tmpClone.SupplierCode = SupplierCode
        tmpClone.PSI = PSI
        For Each tmpPsi As CsPressureFlow In Performance
            Dim tmpNewPressureFlow As New CsPressureFlow
            tmpNewPressureFlow.Key = tmpPsi.Key
            tmpNewPressureFlow.Pressure = tmpPsi.Pressure
            tmpNewPressureFlow.Flow = tmpPsi.Flow
            tmpClone.Performance.Add(tmpNewPressureFlow)
        Next
        tmpClone.Elevation = Elevation
        tmpClone.ReportQuantity = ReportQuantity
        tmpClone.ReportKey = ReportKey
        tmpClone.LegendColor = LegendColor
        tmpClone.LegendLineStyle = LegendLineStyle
        tmpClone.LegendLineThickness = LegendLineThickness
        tmpClone.LegendLineScale = LegendLineScale
        Return tmpClone
    End Function
    ''' <summary>
    ''' Rebuilds the content of DataVisual: RenderOpen discards what was drawn before, so every path
    ''' must Close the context, even when nothing is drawn.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As DrawingContext, UpdateType As CsUpdateType)

        Dim tmpDc As DrawingContext
        Dim tmpPoint As Windows.Point
        Dim tmpFormattedText As FormattedText
        Dim tmpBrush As Brush
        Dim tmpCurrentSheetNumber As Integer
        tmpCurrentSheetNumber = ParentEntity.Document.ActiveSheetNumber
        tmpDc = DataVisual.RenderOpen

        ' And binds tighter than Or, so the visual stays empty when the tubing is on another sheet
        ' that is not a master sheet shown on the current one, or when its layer is hidden.
        If ParentEntity.SheetNumber <> tmpCurrentSheetNumber And Not (ParentEntity.Document.Sheets(ParentEntity.SheetNumber).IsMasterSheet And ParentEntity.Document.Sheets(tmpCurrentSheetNumber).ShowMasterSheet) Or Not ParentEntity.Document.Layers(ParentEntity.Layer).Visible Then
            tmpDc.Close()
        Else
            ' A label needs a nonzero ZoneId, zone labels switched on, and both text sizes above
            ' zero, though only the sprinkler text size sets the font.
            If ZoneId <> 0 And ParentEntity.Document.ShowSprinklerZoneLabels And ParentEntity.Document.DocumentSettings.ZoneTextSize > 0 And ParentEntity.Document.DocumentSettings.ZoneSprinklerTextSize > 0 Then
                tmpPoint = Me.Points(0)
                If ParentEntity.Selected Then
                    tmpBrush = selColor
                Else
                    tmpBrush = New SolidColorBrush(csApp.Settings.ZoneSprinklerTextColor)
                End If
                ' ZoneId is turned into the label text; selected tubing uses the selection brush
                ' instead of the settings colour.
                tmpFormattedText = New Windows.Media.FormattedText(ZoneId, Globalization.CultureInfo.CurrentCulture, Windows.FlowDirection.LeftToRight, New Windows.Media.Typeface(New Windows.Media.FontFamily("Arial"), Windows.FontStyles.Normal, Windows.FontWeights.Bold, Windows.FontStretches.Normal), convFeetToUnits(ParentEntity.Document.DocumentSettings.ZoneSprinklerTextSize), tmpBrush)
                ' The label sits 1.25 text heights past the first vertex, then Y is negated to
                ' counter the flip set in the constructor.
                tmpPoint.Y = tmpPoint.Y + (convFeetToUnits(ParentEntity.Document.DocumentSettings.ZoneSprinklerTextSize) * 1.25)
                tmpPoint.Y = tmpPoint.Y * -1
                tmpDc.DrawText(tmpFormattedText, tmpPoint)
            End If
            tmpDc.Close()
        End If

    End Sub
    ''' <summary>
    ''' A point counts as connected when it lies within the pipe connection distance of any segment
    ''' or, for area and boundary tubing, inside the outline. The first close segment ends the
    ''' search.
    ''' </summary>
    Public Function PointConnected(pPoint As Windows.Point) As Boolean
        'Returns if a point is connected to the drip tubing.
        Dim tmp As Boolean
        Dim tmpPoints As New PointCollection
        Dim tmpPoint1, tmpPoint2 As Windows.Point
        Dim tmpConDist As Double
        tmpConDist = GetPipeConnectionDistance()

        For Each tmpPoint As Windows.Point In Points
            tmpPoints.Add(tmpPoint)
        Next

        If Type <> CsDripTubingType.SingleLine Then  'Does not close one - line tubing
            tmpPoints.Add(Points(0))  'return to the starting point to close the perimeter
        End If

        'Check to see if any of the points are connected
        For i As Integer = 0 To tmpPoints.Count - 2
            tmpPoint1 = tmpPoints(i)
            tmpPoint2 = tmpPoints(i + 1)
            ' Distance from the point to the nearest spot on the segment between the two vertices,
            ' not just to the vertices.
            If nearestPointDistance(pPoint, tmpPoint1, tmpPoint2) <= tmpConDist Then
                tmp = True
                Exit For
            End If
        Next

        If tmp = False Then
            If Type <> CsDripTubingType.SingleLine Then
                'Check to see if the point lies inside the area boundary.
                If pointInBoundaryline(pPoint, tmpPoints, True, 0.001) Then
                    tmp = True
                End If
            End If

        End If

        Return tmp

    End Function
    ''' <summary>
    ''' Same tests as PointConnected, applied to both pipe ends, but an end already joined by a pipe
    ''' hop is ignored. With every segment checked and no early exit, the result is True if any
    ''' segment is near either end.
    ''' </summary>
    Public Function PipeConnected(cPipe As CsPipe) As Boolean
        'Returns if the pipe is connected to the drip tubing.
        Dim tmp As Boolean
        Dim tmpPoints As New PointCollection
        Dim tmpPoint1, tmpPoint2 As Windows.Point
        Dim tmpConDist As Double
        tmpConDist = GetPipeConnectionDistance()

        For Each tmpPoint As Windows.Point In Points
            tmpPoints.Add(tmpPoint)
        Next
        If Type <> CsDripTubingType.SingleLine Then  'Does not close one - line tubing
            tmpPoints.Add(Points(0))  'return to the starting point to close the perimeter
        End If

        'Check to see if any of the points are connected
        For i As Integer = 0 To tmpPoints.Count - 2
            tmpPoint1 = tmpPoints(i)
            tmpPoint2 = tmpPoints(i + 1)
            If (cPipe.StartPointPipeHopConnected = False And nearestPointDistance(cPipe.StartPoint, tmpPoint1, tmpPoint2) <= tmpConDist) Or (cPipe.EndPointPipeHopConnected = False And nearestPointDistance(cPipe.EndPoint, tmpPoint1, tmpPoint2) <= tmpConDist) Then
                tmp = True
            End If
        Next

        If tmp = False Then
            If Type <> CsDripTubingType.SingleLine Then
                'Check to see if the pipe passes through the area boundary.
                If (cPipe.StartPointPipeHopConnected = False And pointInBoundaryline(cPipe.StartPoint, tmpPoints, True, 0.001)) Or (cPipe.EndPointPipeHopConnected = False And pointInBoundaryline(cPipe.EndPoint, tmpPoints, True, 0.001)) Then
                    tmp = True
                End If
            End If
        End If

        Return tmp

    End Function
    ''' <summary>
    ''' Two tubings connect if any segment of one has an end within the connection distance of a
    ''' segment of the other, in either direction, or if the segments cross. A boundary also
    ''' connects to single-line tubing that has a vertex inside it.
    ''' </summary>
    Public Function TubingConnected(tubing As CsDripTubing) As Boolean
        'Returns if another piece of drip tubing is connected
        'to this piece.
        Dim tmp As Boolean
        ' VB Collections are 1-based, so the loops below start at 1 and index i + 1 can reach
        ' Count.
        Dim tmpPoints1, tmpPoints2 As New Collection
        Dim tmpPoint1, tmpPoint2, tmpPoint3, tmpPoint4 As Windows.Point
        Dim tmpConDist As Double
        tmpConDist = GetPipeConnectionDistance()

        For Each tmpPoint In Me.Points
            tmpPoints1.Add(tmpPoint)
        Next

        If Me.Type <> CsDripTubingType.SingleLine Then  'Does not close one - line tubing
            tmpPoints1.Add(Me.Points(0))  'return to the starting point to close the perimeter
        End If

        For Each tmpPoint In tubing.Points()
            tmpPoints2.Add(tmpPoint)
        Next
        If tubing.Type <> CsDripTubingType.SingleLine Then  'Does not close one - line tubing
            tmpPoints2.Add(tubing.Points(0))  'return to the starting point to close the perimeter
        End If

        'Check to see if any of the points are connected
        For i As Integer = 1 To tmpPoints1.Count - 1
            tmpPoint1 = tmpPoints1(i)
            tmpPoint2 = tmpPoints1(i + 1)
            For j As Integer = 1 To tmpPoints2.Count - 1
                tmpPoint3 = tmpPoints2(j)
                tmpPoint4 = tmpPoints2(j + 1)
                If nearestPointDistance(tmpPoint1, tmpPoint3, tmpPoint4) <= tmpConDist Or nearestPointDistance(tmpPoint2, tmpPoint3, tmpPoint4) <= tmpConDist Then
                    tmp = True
                End If
                ' Checked both ways because the nearest-distance test measures only from the end
                ' points of one segment.
                If nearestPointDistance(tmpPoint3, tmpPoint1, tmpPoint2) <= tmpConDist Or nearestPointDistance(tmpPoint4, tmpPoint1, tmpPoint2) <= tmpConDist Then
                    tmp = True
                End If
                ' Crossing segments connect even when no end point is near the other segment.
                If linesIntersect(tmpPoint1, tmpPoint2, tmpPoint3, tmpPoint4) Then
                    tmp = True
                End If
            Next
        Next

        If Me.Type = CsDripTubingType.Boundary And tubing.Type = CsDripTubingType.SingleLine Then
            For j As Integer = 1 To tmpPoints2.Count - 1
                tmpPoint3 = tmpPoints2(j)
                ' Uses the connection distance as the tolerance of the inside test, unlike
                ' PointConnected.
                If pointInBoundaryline(tmpPoint3, Me.Points, True, tmpConDist) Then
                    tmp = True
                    Exit For
                End If
            Next
        End If

        Return tmp


    End Function

    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub

    ''' <summary>
    ''' Adds a DXF MText with ZoneId at the first vertex, a quarter of the zone text size above it
    ''' and anchored bottom-left. This path uses the valve-label setting and needs ZoneId above
    ''' zero, unlike Update.
    ''' </summary>
    Public Sub Export(ByRef mdl As DxfModel)
        If ParentEntity.Document.ShowValveZoneLabels And ZoneId > 0 Then
            Dim tmpText As New DxfMText
            Dim tmpPoint As New WW.Math.Point3D
            tmpPoint.X = Points(0).X
            ' Size and colour come from the active document, not the parent's, so exporting
            ' assumes they are the same document.
            tmpPoint.Y = Points(0).Y + (convFeetToUnits(csApp.ActiveDocument.DocumentSettings.ZoneTextSize) * 0.25)

            tmpText.InsertionPoint = tmpPoint
            tmpText.AttachmentPoint = AttachmentPoint.BottomLeft
            ' The text style and layer are created or updated first, because both are then fetched
            ' by name from the model.
            setDxfTextStyle(mdl, "ZoneLabels", "Arial", True, False)
            tmpText.Style = mdl.TextStyles("ZoneLabels")
            tmpText.Height = convFeetToUnits(csApp.ActiveDocument.DocumentSettings.ZoneTextSize)
            setDxfLayer(mdl, "Drip Tubing Zone Labels", csApp.ActiveDocument.DocumentSettings.ZoneTextColor, CsLineStyle.Continuous, True)
            tmpText.Layer = mdl.Layers("Drip Tubing Zone Labels")
            tmpText.Text = ZoneId
            mdl.Entities.Add(tmpText)
        End If

    End Sub
End Class
