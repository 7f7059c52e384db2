' Holds one plant's catalogue data and moves it between database rows, a binary drawing stream and
' a drawing entity. LoadRecord fills the plant fields, then loads its size rows, then picks a
' current size, then looks up the category name. SaveRecord writes these back and saves every
' size. CurrentPlantSize sets the layer name and decides whether Quantity is a stored count or is
' computed from a polyline's area. Save and Load must keep the same field order. When the plant
' sits on a symbol reference with its shadow on, Update and PrintGDIPlus draw an offset black
' shadow of the reference's first entity.
Imports System.IO
Imports System.Windows
Imports System.Windows.Media

Public Class CsPlant
    Inherits CsDataObject

    ''' <summary>
    ''' PlantCategoryName is read from PlantCategories in LoadRecord and is the base of LayerName.
    ''' </summary>
    Public PlantCategoryKey As String = "", PlantCategoryName As String = ""

    Public CommonName As String = ""
    Public BotanicalName As String = ""
    Public Abbreviation As String = ""
    Public GeneralNotes As String = ""
    Public PlantCare As String = ""
    Public ImagePath As String = ""
    ''' <summary>
    ''' Size key used when LoadRecord gets no size key or cannot find the one it is given.
    ''' </summary>
    Public LastPlantSize As String = ""

    ''' <summary>
    ''' LayerName, Quantity, Save, Load and Clone all use this without a null check, so it must be
    ''' set first. LoadRecord leaves it Nothing when the plant has no sizes.
    ''' </summary>
    Public CurrentPlantSize As CsPlantSize
    Public PlantSizes As New CsPlantSizes

    Public ClimateZone As String = ""
    Public Exposure As Integer
    Public WaterRequirement As Integer
    Public FireResistance As Integer
    Public SoilPreference As String = ""
    Public FoliageColor As String = ""
    Public FallColor As String = ""
    Public FlowerColor As String = ""
    Public MatureDiameter As Double
    Public MatureHeight As Double
    Public FlowerSize As Double
    Public FlowerSeason As String = ""
    Public LengthSeason As Double
    Public GrowthRate As Integer
    Public LifeSpan As Double
    Public Fragrance As Integer
    Public PlantType As String = ""

    Public ShadowVisible As Boolean = False
    Public ShadowAngle As Double = 315
    Public ShadowOffset As Double = 1
    ''' <summary>
    ''' Treated as a percentage. 255 * (25 / 100) = 63.75, which becomes alpha 64 when converted to
    ''' a byte. Values above 100 do not fit in a byte.
    ''' </summary>
    Public ShadowOpacity As Double = 25
    Public ShadowClip As Boolean = True

    ''' <summary>
    ''' Handle strings. Save writes the count and then each handle. Load adds each handle with the
    ''' handle itself as key, so a repeated handle is dropped.
    ''' </summary>
    Public AttachedLeaderHandles As New Collection

    Public QlQuantity As Integer

    ''' <summary>
    ''' Moves DataVisual under the new parent's visual, makes sure the plant's layer exists and puts
    ''' the parent on it, then refreshes the hatch and symbol fill. Assigning anything other than a
    ''' CsEntity fails when it is stored in pParent.
    ''' </summary>
    Public Property ParentEntity As Object
        Get
            Return pParent
        End Get
        Set
            ' The old parent is kept so DataVisual can be removed from it first. A WPF visual can
            ' have only one parent, so adding it while it is still attached elsewhere would throw.
            Dim oldParent As CsEntity = pParent
            pParent = Value
            If Not pParent Is Nothing Then
                If oldParent IsNot Nothing Then oldParent.EntityVisual.Children.Remove(DataVisual)
                pParent.EntityVisual.Children.Add(DataVisual)
                ' LayerName reads CurrentPlantSize, so the current size must be chosen before a
                ' parent is assigned.
                pParent.Document.SetLayer(LayerName, CsLayer.CsLayerType.General)
                pParent.Layer = LayerName

                ' A hatch line follows the layer thickness when the entity inherits its thickness,
                ' and the entity's own thickness otherwise.
                If pParent.Fill.Type = CsFillType.Hatch Then
                    If pParent.LineThickness.Inherited Then
                        pParent.Fill.HatchThickness = pParent.Document.Layers(pParent.Layer).LineThickness
                    Else
                        pParent.Fill.HatchThickness = pParent.LineThickness.Thickness
                    End If
                    pParent.Fill.Update()
                End If

                ' SymbolReference is set here only. Changing to another kind of parent, or
                ' clearing the parent, leaves the old value in place.
                If pParent.EntityType = "CsSymbolReference" Then
                    Dim symRef As CsSymbolReference = pParent
                    SymbolReference = pParent
                    If symRef.Entities.Count > 0 Then symRef.Entities.Item(0).Fill = symRef.Fill
                End If
            Else
                ' Also covers clearing a parent that was never set, when oldParent is Nothing.
                Try
                    oldParent.EntityVisual.Children.Remove(DataVisual)
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property

    Private pParent As CsEntity

    Public Property SymbolReference As CsSymbolReference
        Get
            Return pSymRef
        End Get
        Set
            pSymRef = Value
        End Set
    End Property

    Private pSymRef As CsSymbolReference

    ''' <summary>
    ''' Symbol settings are copied by Clone but are not written by Save.
    ''' </summary>
    Friend symbolName As String
    Friend symbolLayer As String
    Friend symbolScale As Double
    Friend symbolThickness As New CsLineThickness
    Friend symbolColor As New CsColor
    Friend symbolLineStyle As CsLineStyle
    Friend symbolFill As New CsFill

    ''' <summary>
    ''' Symbol plants use the category name as the layer, and area plants add a suffix: for example
    ''' "Shrubs" becomes "Shrubs Area".
    ''' </summary>
    Public ReadOnly Property LayerName As String
        Get
            If CurrentPlantSize.SymbolType = CsPlantSymbolType.Symbol Then
                Return PlantCategoryName
            Else
                Return PlantCategoryName & " Area"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Symbol plants, and area plants without a polyline parent, return the stored count. An area
    ''' plant on a polyline counts plants over a square with the same area as the polyline. The
    ''' setter changes only the stored count, which the computed value ignores.
    ''' </summary>
    Public Property Quantity As Integer
        Get
            Dim Number As Double
            Dim SquareFootage As Double

            If CurrentPlantSize.SymbolType = CsPlantSymbolType.Symbol Then
                Return pQuantity
            Else
                If pParent Is Nothing = False Then
                    If pParent.EntityType = "CsPolyline" Then
                        Dim polyLine As CsPolyline = pParent

                        SquareFootage = polyLine.Area
                        ' The square root gives the side of the equal-area square, converted by
                        ' convUnitsToFeet before it is divided by Spacing.
                        Dim SideLength As Double = convUnitsToFeet(Math.Sqrt(SquareFootage))

                        If CurrentPlantSize.AreaType = CsPlantAreaType.Square Then
                            ' Example: side 20 and spacing 2 give 10 * 10 = 100 plants.
                            Number = (SideLength / CurrentPlantSize.Spacing) * (SideLength / CurrentPlantSize.Spacing)
                        Else
                            ' Rows are spaced at 0.8666 of Spacing, which gives more plants.
                            ' Example: side 20 and spacing 2 give 10 * (20 / 1.7332) = 115.4,
                            ' which rounds to 115.
                            Number = (SideLength / CurrentPlantSize.Spacing) * (SideLength / (CurrentPlantSize.Spacing * 0.8666))
                        End If

                        ' A Spacing of 0 makes Number infinite or NaN, and converting that to
                        ' Integer throws, so the count becomes 0. Math.Round rounds exact halves
                        ' to even.
                        Try
                            Return Math.Round(Number)
                        Catch ex As Exception
                            Return 0
                        End Try
                    Else
                        Return pQuantity
                    End If
                Else
                    Return pQuantity
                End If
            End If
        End Get
        Set
            pQuantity = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored count, defaulting to 1. Files older than revision 63 keep this value.
    ''' </summary>
    Private pQuantity As Integer = 1

    ''' <summary>
    ''' Returns False only when no Plants row has PlantKey. A missing category clears Key but still
    ''' returns True.
    ''' </summary>
    Public Function LoadRecord(ByVal PlantKey As String, Optional ByVal PlantSizeKey As String = Nothing) As Boolean
        Dim SQL As String

        Dim rs As New ADODB.Recordset
        ' Single quotes are doubled so the key can sit inside the SQL string literal.
        SQL = "SELECT * FROM Plants WHERE Key = '" & Replace(PlantKey, "'", "''") & "'"
        rs.Open(SQL, lConn)
        If Not rs.EOF And Not rs.BOF Then
            Key = PlantKey

            PlantCategoryKey = rs.Fields("PlantCategoryKey").Value
            CommonName = rs.Fields("CommonName").Value
            BotanicalName = rs.Fields("BotanicalName").Value
            Abbreviation = rs.Fields("Abbreviation").Value
            GeneralNotes = rs.Fields("GeneralNotes").Value
            PlantCare = rs.Fields("PlantCare").Value
            ImagePath = rs.Fields("ImagePath").Value
            LastPlantSize = rs.Fields("LastPlantSize").Value

            ClimateZone = rs.Fields("ClimateZone").Value
            FlowerColor = rs.Fields("FlowerColor").Value
            FoliageColor = rs.Fields("FoliageColor").Value
            FallColor = rs.Fields("FallColor").Value
            PlantType = rs.Fields("PlantType").Value
            SoilPreference = rs.Fields("SoilPreference").Value
            FlowerSeason = rs.Fields("FlowerSeason").Value
            MatureHeight = rs.Fields("MatureHeight").Value
            MatureDiameter = rs.Fields("MatureDiameter").Value
            FlowerSize = rs.Fields("FlowerSize").Value
            LifeSpan = rs.Fields("LifeSpan").Value
            GrowthRate = rs.Fields("GrowthRate").Value
            Fragrance = rs.Fields("Fragrance").Value
            FireResistance = rs.Fields("FireResistance").Value
            Exposure = rs.Fields("Exposure").Value
            WaterRequirement = rs.Fields("WaterRequirement").Value
            rs.Close()
        Else
            rs.Close()
            Return False
        End If

        ' Size keys are collected and rs2 is closed before any size loads, so rs2 can be reopened
        ' later for the category query.
        Dim Keys As New Collection
        Dim rs2 As New ADODB.Recordset
        SQL = "SELECT * FROM PlantSizeData WHERE PlantKey = '" & Replace(Key, "'", "''") & "' ORDER BY Id ASC"
        rs2.Open(SQL, lConn)
        Do While rs2.EOF = False
            Keys.Add(CStr(rs2.Fields("Key").Value))
            rs2.MoveNext()
        Loop
        rs2.Close()

        For Each PlantSizeKey2 As String In Keys
            Dim plantSize As New CsPlantSize

            ' A size that fails to load, or that PlantSizes rejects, is left out without an error.
            If plantSize.LoadRecord(PlantSizeKey2) Then
                Try
                    PlantSizes.Add(plantSize)
                Catch ex As Exception

                End Try
            End If
        Next

        ' Fallback order: the requested key, then LastPlantSize, then item 0, then Nothing when
        ' there are no sizes.
        If PlantSizeKey Is Nothing = False Then
            Try
                CurrentPlantSize = PlantSizes.Item(PlantSizeKey)
            Catch ex As Exception
                Try
                    CurrentPlantSize = PlantSizes.Item(LastPlantSize)
                Catch
                    If PlantSizes.Count > 0 Then CurrentPlantSize = PlantSizes.Item(0) Else CurrentPlantSize = Nothing
                End Try
            End Try
        Else
            Try
                CurrentPlantSize = PlantSizes.Item(LastPlantSize)
            Catch
                If PlantSizes.Count > 0 Then
                    CurrentPlantSize = PlantSizes.Item(0)
                Else
                    CurrentPlantSize = Nothing
                End If
            End Try
        End If

        ' Runs after the sizes are loaded. If no category row matches, Key is cleared.
        SQL = "SELECT * FROM PlantCategories WHERE Key = '" & Replace(PlantCategoryKey, "'", "''") & "'"
        rs2.Open(SQL, lConn)
        If Not rs2.EOF And Not rs2.BOF Then
            PlantCategoryName = rs2.Fields("Name").Value
        Else
            Key = ""
        End If
        rs2.Close()

        Return True
    End Function

    ''' <summary>
    ''' Re-reads the descriptive and growing fields for the current Key. Names, abbreviation,
    ''' category and sizes are left untouched. If no row exists, nothing changes.
    ''' </summary>
    Public Sub UpdatePlantCareData()
        Dim SQL As String

        Dim rs As New ADODB.Recordset
        SQL = "SELECT * FROM Plants WHERE Key = '" & Replace(Key, "'", "''") & "'"
        rs.Open(SQL, lConn)
        If Not rs.EOF And Not rs.BOF Then
            GeneralNotes = rs.Fields("GeneralNotes").Value
            PlantCare = rs.Fields("PlantCare").Value
            ImagePath = rs.Fields("ImagePath").Value

            ClimateZone = rs.Fields("ClimateZone").Value
            FlowerColor = rs.Fields("FlowerColor").Value
            FoliageColor = rs.Fields("FoliageColor").Value
            FallColor = rs.Fields("FallColor").Value
            PlantType = rs.Fields("PlantType").Value
            SoilPreference = rs.Fields("SoilPreference").Value
            FlowerSeason = rs.Fields("FlowerSeason").Value
            MatureHeight = rs.Fields("MatureHeight").Value
            MatureDiameter = rs.Fields("MatureDiameter").Value
            FlowerSize = rs.Fields("FlowerSize").Value
            LifeSpan = rs.Fields("LifeSpan").Value
            GrowthRate = rs.Fields("GrowthRate").Value
            Fragrance = rs.Fields("Fragrance").Value
            FireResistance = rs.Fields("FireResistance").Value
            Exposure = rs.Fields("Exposure").Value
            WaterRequirement = rs.Fields("WaterRequirement").Value
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Without Create, a Key with no existing row writes nothing to Plants, but every size is still
    ''' saved.
    ''' </summary>
    Public Sub SaveRecord(Optional ByVal Create As Boolean = False)
        Dim SQL As String

        Dim rs As New ADODB.Recordset
        SQL = "SELECT * FROM Plants WHERE Key = '" & Replace(Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking is needed for AddNew and Update to work on this
        ' recordset.
        rs.Open(SQL, lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        If Create = True Then
            rs.AddNew()
            rs.Fields("Key").Value = Key
            rs.Fields("PlantCategoryKey").Value = PlantCategoryKey
        End If

        ' Key and PlantCategoryKey are written only to a new row; LastPlantSize is not written by
        ' this method.
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("CommonName").Value = CommonName
            rs.Fields("BotanicalName").Value = BotanicalName
            rs.Fields("Abbreviation").Value = Abbreviation
            rs.Fields("GeneralNotes").Value = GeneralNotes
            rs.Fields("PlantCare").Value = PlantCare
            rs.Fields("ImagePath").Value = ImagePath

            rs.Fields("ClimateZone").Value = ClimateZone
            rs.Fields("FlowerColor").Value = FlowerColor
            rs.Fields("FoliageColor").Value = FoliageColor
            rs.Fields("FallColor").Value = FallColor
            rs.Fields("PlantType").Value = PlantType
            rs.Fields("SoilPreference").Value = SoilPreference
            rs.Fields("FlowerSeason").Value = FlowerSeason
            rs.Fields("MatureHeight").Value = MatureHeight
            rs.Fields("MatureDiameter").Value = MatureDiameter
            rs.Fields("FlowerSize").Value = FlowerSize
            rs.Fields("LifeSpan").Value = LifeSpan
            rs.Fields("GrowthRate").Value = GrowthRate
            rs.Fields("Fragrance").Value = Fragrance
            rs.Fields("FireResistance").Value = FireResistance
            rs.Fields("Exposure").Value = Exposure
            rs.Fields("WaterRequirement").Value = WaterRequirement

            rs.Update()
        End If
        rs.Close()

        ' Sizes are saved whether or not the Plants row was written.
        For Each plantSize As CsPlantSize In PlantSizes
            plantSize.SaveRecord()
        Next
    End Sub

    ''' <summary>
    ''' Writes a type tag that Load does not read, because Load starts at Key. Only the current size
    ''' is written, not the whole PlantSizes list.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As BinaryWriter)
        bw.Write("CsPlant")
        bw.Write(Key)
        bw.Write(PlantCategoryKey)
        bw.Write(PlantCategoryName)
        bw.Write(CommonName)
        bw.Write(BotanicalName)
        bw.Write(Abbreviation)
        bw.Write(GeneralNotes)
        bw.Write(PlantCare)
        bw.Write(ImagePath)
        bw.Write(LastPlantSize)
        ' Collection.Count is an Integer, so it is written as four bytes, matching ReadInt32 in
        ' Load.
        bw.Write(AttachedLeaderHandles.Count)
        For Each Handle As String In AttachedLeaderHandles
            bw.Write(Handle)
        Next

        bw.Write(ClimateZone)
        bw.Write(Exposure)
        bw.Write(WaterRequirement)
        bw.Write(FireResistance)
        bw.Write(SoilPreference)
        bw.Write(FoliageColor)
        bw.Write(FallColor)
        bw.Write(FlowerColor)
        bw.Write(MatureDiameter)
        bw.Write(MatureHeight)
        bw.Write(FlowerSize)
        bw.Write(FlowerSeason)
        bw.Write(LengthSeason)
        bw.Write(GrowthRate)
        bw.Write(LifeSpan)
        bw.Write(Fragrance)
        bw.Write(PlantType)

        bw.Write(ShadowVisible)
        bw.Write(ShadowAngle)
        bw.Write(ShadowOffset)
        bw.Write(ShadowOpacity)
        bw.Write(ShadowClip)

        ' Written through the property, so an area plant on a polyline stores its computed count.
        bw.Write(Quantity)

        CurrentPlantSize.Save(bw)
    End Sub

    ''' <summary>
    ''' Fields added in later revisions are read only when rev is high enough. For example, rev 40
    ''' reads the shadow fields but not the handles or the quantity, and rev 63 reads all three.
    ''' CurrentPlantSize must already exist, because its Load runs on the existing object.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        PlantCategoryKey = br.ReadString
        PlantCategoryName = br.ReadString
        CommonName = br.ReadString
        BotanicalName = br.ReadString
        Abbreviation = br.ReadString
        GeneralNotes = br.ReadString
        PlantCare = br.ReadString
        ImagePath = br.ReadString
        LastPlantSize = br.ReadString

        If rev > 55 Then
            Dim count As Integer = br.ReadInt32
            Dim st As String
            For i As Integer = 1 To count
                st = br.ReadString
                Try
                    AttachedLeaderHandles.Add(st, st)
                Catch ex As Exception

                End Try
            Next
        End If

        ClimateZone = br.ReadString
        Exposure = br.ReadInt32
        WaterRequirement = br.ReadInt32
        FireResistance = br.ReadInt32
        SoilPreference = br.ReadString
        FoliageColor = br.ReadString
        FallColor = br.ReadString
        FlowerColor = br.ReadString
        MatureDiameter = br.ReadDouble
        MatureHeight = br.ReadDouble
        FlowerSize = br.ReadDouble
        FlowerSeason = br.ReadString
        LengthSeason = br.ReadDouble
        GrowthRate = br.ReadInt32
        LifeSpan = br.ReadDouble
        Fragrance = br.ReadInt32
        PlantType = br.ReadString

        If rev > 28 Then
            ShadowVisible = br.ReadBoolean
            ShadowAngle = br.ReadDouble
            ShadowOffset = br.ReadDouble
            ShadowOpacity = br.ReadDouble
            ShadowClip = br.ReadBoolean
        End If

        ' Goes through the setter, so only the stored count changes.
        If rev > 62 Then Quantity = br.ReadInt32

        CurrentPlantSize.Load(br, rev)
    End Sub

    ''' <summary>
    ''' Sizes, symbol thickness, symbol colour and symbol fill are cloned. The line style and the
    ''' legend values are assigned directly. Parent, SymbolReference and leader handles are not
    ''' carried over.
    ''' </summary>
    Public Function Clone() As CsPlant
        Dim Result As New CsPlant

        Result.Key = Key
        Result.PlantCategoryKey = PlantCategoryKey
        Result.PlantCategoryName = PlantCategoryName
        ' Reads through the getter, so an area plant's computed count becomes the clone's stored
        ' count.
        Result.Quantity = Quantity
        Result.CommonName = CommonName
        Result.BotanicalName = BotanicalName
        Result.Abbreviation = Abbreviation
        Result.GeneralNotes = GeneralNotes
        Result.PlantCare = PlantCare
        Result.ImagePath = ImagePath
        Result.LastPlantSize = LastPlantSize

        For Each plantSize As CsPlantSize In PlantSizes
            Dim plantSize2 As CsPlantSize = plantSize.Clone
            Result.PlantSizes.Add(plantSize2)
        Next
        ' This clone is a separate object from the matching entry in Result.PlantSizes.
        Result.CurrentPlantSize = CurrentPlantSize.Clone

        Result.ClimateZone = ClimateZone
        Result.FlowerColor = FlowerColor
        Result.FoliageColor = FoliageColor
        Result.FallColor = FallColor
        Result.PlantType = PlantType
        Result.SoilPreference = SoilPreference
        Result.FlowerSeason = FlowerSeason
        Result.LengthSeason = LengthSeason
        Result.MatureHeight = MatureHeight
        Result.MatureDiameter = MatureDiameter
        Result.FlowerSize = FlowerSize
        Result.LifeSpan = LifeSpan
        Result.GrowthRate = GrowthRate
        Result.Fragrance = Fragrance
        Result.FireResistance = FireResistance
        Result.Exposure = Exposure
        Result.WaterRequirement = WaterRequirement

        Result.PlantType = PlantType

        Result.ShadowVisible = ShadowVisible
        Result.ShadowAngle = ShadowAngle
        Result.ShadowOffset = ShadowOffset
        Result.ShadowOpacity = ShadowOpacity
        Result.ShadowClip = ShadowClip

        Result.symbolName = symbolName
        Result.symbolLayer = symbolLayer
        Result.symbolScale = symbolScale
        Result.symbolThickness = symbolThickness.Clone
        Result.symbolColor = symbolColor.Clone
        Result.symbolLineStyle = symbolLineStyle
        Result.symbolFill = symbolFill.Clone

        Result.LegendColor = LegendColor
        Result.LegendLineStyle = LegendLineStyle
        Result.LegendLineThickness = LegendLineThickness
        Result.LegendLineScale = LegendLineScale

        Return Result
    End Function

    ''' <summary>
    ''' Draws only the shadow, and only for a visible symbol reference that has at least one entity.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As DrawingContext, ByVal UpdateType As CsUpdateType)
        If Not ParentEntity Is Nothing Then
            If ParentEntity.EntityType = "CsSymbolReference" Then
                Dim csSymRef As CsSymbolReference = ParentEntity

                If ShadowVisible And IsEntityVisible(csSymRef.SheetNumber, csSymRef.Layer, csSymRef.Document) Then
                    If csSymRef.Entities.Count > 0 Then
                        Dim EntityPath As PathGeometry = csSymRef.Entities.Item(0).Path.Clone

                        ' getPointPolar from the origin gives the offset vector by which the
                        ' copied outline is shifted.
                        Dim ShadowPoint As Point = getPointPolar(New Point(0, 0), ShadowOffset, ShadowAngle)
                        EntityPath.Transform = New TranslateTransform(ShadowPoint.X, ShadowPoint.Y)

                        If ShadowClip Then
                            Dim csEntity As CsEntity = csSymRef.Entities.Item(0)
                            ' Exclude removes the original shape, so only the part of the shadow
                            ' outside the symbol is filled.
                            EntityPath = Geometry.Combine(EntityPath, csEntity.Path, GeometryCombineMode.Exclude, Nothing)
                        End If

                        Dim ShadowBrush As New SolidColorBrush(Color.FromArgb(255 * (ShadowOpacity / 100), 0, 0, 0))
                        dc.DrawGeometry(ShadowBrush, Nothing, EntityPath)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the same shadow geometry as Update, then flattens it into polygons that GDI+ can
    ''' fill.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        Dim GDIPath As New System.Drawing.Drawing2D.GraphicsPath

        If Not ParentEntity Is Nothing Then
            If ParentEntity.EntityType = "CsSymbolReference" Then
                Dim csSymRef As CsSymbolReference = ParentEntity

                If ShadowVisible And IsEntityVisible(csSymRef.SheetNumber, csSymRef.Layer, csSymRef.Document) Then
                    If csSymRef.Entities.Count > 0 Then
                        Dim EntityPath As PathGeometry = csSymRef.Entities.Item(0).Path.Clone

                        Dim ShadowPoint As Point = getPointPolar(New Point(0, 0), ShadowOffset, ShadowAngle)
                        EntityPath.Transform = New TranslateTransform(ShadowPoint.X, ShadowPoint.Y)

                        If ShadowClip Then
                            Dim csEntity As CsEntity = csSymRef.Entities.Item(0)
                            EntityPath = Geometry.Combine(EntityPath, csEntity.Path, GeometryCombineMode.Exclude, Nothing)
                        End If

                        Dim ShadowBrush As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255 * (ShadowOpacity / 100), 0, 0, 0))

                        For Each pFig As System.Windows.Media.PathFigure In EntityPath.GetFlattenedPathGeometry.Figures
                            ' The 0.1 tolerance sets how closely the flattened points follow
                            ' curved segments.
                            Dim wpfPts As PointCollection = getFlattenedFigurePoints(pFig, 0.1)
                            ' The upper bound is Count - 1, so the array holds exactly one slot
                            ' per point.
                            Dim gdiPtsArray(wpfPts.Count - 1) As System.Drawing.PointF
                            Dim i As Integer = 0
                            For Each p As Point In wpfPts
                                gdiPtsArray(i) = New System.Drawing.PointF(p.X, p.Y)
                                i += 1
                            Next

                            ' A fresh path for each figure makes every figure fill as its own
                            ' polygon.
                            GDIPath.Dispose()
                            GDIPath = New System.Drawing.Drawing2D.GraphicsPath
                            GDIPath.AddLines(gdiPtsArray)
                            g.FillPath(ShadowBrush, GDIPath)
                        Next
                        ShadowBrush.Dispose()
                    End If
                End If
            End If
        End If
        ' Disposes of the last path built, or the initial one if nothing was drawn.
        GDIPath.Dispose()
    End Sub
End Class
