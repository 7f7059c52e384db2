''' <summary>
''' Holds one lighting fixture's catalog data and its on-drawing visual, with data taken from the
''' Fixtures, FixtureBases, LightingManufacturers and FixtureCategories tables through the shared
''' liConn connection. LoadRecord reads the fixture row and then calls LoadBaseRecord to fill the
''' base, manufacturer, category, symbol and color fields. SaveRecord can call SaveBaseRecord first
''' to write the base columns back. The fixture's DataVisual is hosted inside the EntityVisual of
''' its CsSymbolReference, which also supplies its insertion point. Wattage and Voltage come from
''' the attached CsLamp, and Save, Load and Clone copy the same field set in the same order.
''' </summary>
Public Class CsFixture

    Inherits CsDataObject

    Public ManufacturerKey As String
    Public ManufacturerName As String
    Public CategoryKey As String
    Public CategoryName As String

    Public BaseKey As String
    Public BasePartNumber As String
    Public BaseDescription As String

    Public LampIncluded As Boolean
    Public NumberOfLamps As Integer
    Public Lamp As New CsLamp

    Public Symbol As String
    Public SymbolLabel As String


    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""

    Private pSymRef As CsSymbolReference

    Public Sub New()
        ' Mirrors the visual vertically about the origin, so content drawn at (3, 4) appears at
        ' (3, -4) inside the symbol's EntityVisual.
        DataVisual.Transform = New System.Windows.Media.ScaleTransform(1, -1, 0, 0)
    End Sub

    Public Property SymbolReference() As CsSymbolReference
        Get
            SymbolReference = pSymRef
        End Get
        Set(value As CsSymbolReference)
            ' A WPF visual can have only one parent, so it is detached from the old reference's
            ' EntityVisual before it is added to the new one; skipping this makes the Add below
            ' throw.
            If pSymRef IsNot Nothing Then pSymRef.EntityVisual.Children.Remove(DataVisual)
            pSymRef = value
            ' A Nothing value throws here. The error is discarded, so pSymRef is still replaced
            ' even when the visual is not attached.
            Try
                pSymRef.EntityVisual.Children.Add(DataVisual)
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public ReadOnly Property Point() As System.Windows.Point
        Get
            ' Reads through SymbolReference, so a fixture whose reference was never set throws a
            ' NullReferenceException here.
            Point = SymbolReference().InsertionPoint
        End Get
    End Property

    Friend Node As New CsWireNode

    Public ReadOnly Property Wattage As Double
        Get
            ' The per-lamp wattage is multiplied by the lamp count, so a 32 W lamp with
            ' NumberOfLamps = 2 gives 64; Voltage below is the single lamp's value and is not
            ' multiplied.
            Wattage = Lamp.Wattage * NumberOfLamps
        End Get
    End Property

    Public ReadOnly Property Voltage As Double
        Get
            Voltage = Lamp.Voltage
        End Get
    End Property
    Friend Assigned As Boolean
    Friend ParentWire As New Collection

    Friend IsEndOfBranch As Boolean

    Public CalculatedVoltage As Double

    Public Function LoadBaseRecord(BaseFixtureKey As String) As Boolean
        Dim rs As New ADODB.Recordset
        Dim sql As String

        ' Doubling each single quote keeps the key inside the SQL string literal, so a key A'B
        ' becomes 'A''B'.
        sql = "SELECT * FROM FixtureBases WHERE Key = '" & Replace(BaseFixtureKey, "'", "''") & "'"
        rs.Open(sql, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' EOF and BOF are both False only when at least one row matched; only the first row is
        ' read.
        If Not rs.EOF And Not rs.BOF Then
            Me.BaseKey = BaseFixtureKey
            Me.BasePartNumber = rs.Fields("BasePartNumber").Value
            Me.BaseDescription = rs.Fields("Description").Value
            Me.ManufacturerKey = rs("ManufacturerKey").Value
            Dim lookup As ADODB.Recordset = Nothing
            Try
                ' If the manufacturer is missing or its name cannot be read, the Catch leaves
                ' ManufacturerName empty and loading continues, and Finally closes the lookup
                ' recordset on either path.
                lookup = liConn.Execute("SELECT Name FROM LightingManufacturers WHERE Key = '" & Replace(ManufacturerKey, "'", "''") & "'")
                ManufacturerName = lookup.Fields(0).Value
            Catch ex As Exception
                ManufacturerName = ""
            Finally
                If lookup IsNot Nothing Then lookup.Close()
                lookup = Nothing
            End Try
            CategoryKey = rs("CategoryKey").Value
            Try
                ' Reuses the same lookup variable for the category name, again falling back to an
                ' empty name on any error.
                lookup = liConn.Execute("SELECT Name FROM FixtureCategories WHERE Key = '" & Replace(CategoryKey, "'", "''") & "'")
                CategoryName = lookup.Fields(0).Value
            Catch ex As Exception
                CategoryName = ""
            Finally
                If lookup IsNot Nothing Then lookup.Close()
            End Try
            Me.Symbol = rs.Fields("Symbol").Value
            ' Color is an inherited member; the stored string goes through convStringToMediaColor,
            ' and SaveBaseRecord writes it back with convColorToString.
            Me.Color = convStringToMediaColor(rs.Fields("Color").Value)
            rs.Close()
            Return True
        Else
            rs.Close()
            Return False
        End If

    End Function

    Public Function LoadRecord(FixtureKey As String) As Boolean
        Dim rs As New ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM Fixtures WHERE Key = '" & Replace(FixtureKey, "'", "''") & "'"
        rs.Open(sql, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Me.Key = FixtureKey
            Me.Description = rs.Fields("Description").Value
            Me.BaseKey = rs.Fields("FixtureBaseKey").Value
            ' The base load's result is ignored, so when the base key has no row the base,
            ' manufacturer, category, symbol and color fields keep their earlier values and this
            ' method still returns True.
            Me.LoadBaseRecord(Me.BaseKey)
            Me.LampIncluded = rs.Fields("LampIncluded").Value
            Me.NumberOfLamps = rs.Fields("NumberOfLamps").Value
            ' A fresh CsLamp replaces the old one before loading, so nothing from the previous
            ' lamp carries over to this fixture.
            Me.Lamp = New CsLamp
            If Not Me.Lamp.LoadRecord(rs.Fields("LampKey").Value) Then

            End If
            Me.SymbolLabel = rs.Fields("SymbolLabel").Value

            Me.ListPrice = rs("ListPrice").Value
            Me.DiscountRate = rs("DiscountRate").Value
            Me.LaborRate = rs("LaborRate").Value
            Me.EquipmentCode = rs("EquipmentCode").Value
            Me.PartNumber = rs("PartNumber").Value
            Me.SupplierCode = rs("SupplierCode").Value
            Me.TiedAssembly = rs("TiedAssembly").Value

            rs.Close()
            Return True
        Else
            rs.Close()
            Return False
        End If

    End Function

    Public Sub SaveBaseRecord()
        Dim rs As New ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM FixtureBases WHERE Key = '" & Replace(Me.BaseKey, "'", "''") & "'"
        ' A keyset cursor with optimistic locking makes the row updatable; only the part number,
        ' description, symbol and color columns are written, and the manufacturer and category
        ' keys are left as stored.
        rs.Open(sql, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("BasePartNumber").Value = Me.BasePartNumber
            rs.Fields("Description").Value = Me.BaseDescription
            rs.Fields("Symbol").Value = Me.Symbol
            rs.Fields("Color").Value = convColorToString(Me.Color)
            ' When no base row matches, nothing is written and no error is raised.
            rs.Update()
        End If

        rs.Close()

    End Sub

    Public Sub SaveRecord(Optional ByVal saveBaseFixureRecord As Boolean = False)
        Dim rs As New ADODB.Recordset
        Dim sql As String

        ' Only an existing row with Me.Key is updated; with no match, neither this row nor the
        ' base row is written.
        sql = "SELECT * FROM FixtureConfigurations WHERE Key = '" & Replace(Me.Key, "'", "''") & "'"
        rs.Open(sql, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        If Not rs.EOF And Not rs.BOF Then
            If saveBaseFixureRecord Then
                ' The base row is written before this row's fields are set, and only when the
                ' caller asks for it.
                Me.SaveBaseRecord()
            End If
            rs.Fields("Description").Value = Me.Description
            rs.Fields("LampIncluded").Value = Me.LampIncluded
            rs.Fields("NumberOfLamps").Value = Me.NumberOfLamps
            rs.Fields("LampKey").Value = Me.Lamp.Key
            rs.Fields("SymbolLabel").Value = Me.SymbolLabel
            rs("ListPrice").Value = Me.ListPrice
            rs("DiscountRate").Value = Me.DiscountRate
            rs("LaborRate").Value = Me.LaborRate
            rs("EquipmentCode").Value = Me.EquipmentCode
            rs("PartNumber").Value = Me.PartNumber
            rs("SupplierCode").Value = Me.SupplierCode
            rs("TiedAssembly").Value = Me.TiedAssembly

            rs.Update()
        End If

        rs.Close()

    End Sub

    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' The "CsFixture" tag comes first in the stream, but Load starts at Key, so the code that
        ' reads the stream must consume this tag before calling Load.
        bw.Write("CsFixture")  'Stream key
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(ManufacturerKey)
        bw.Write(ManufacturerName)
        bw.Write(CategoryKey)
        bw.Write(CategoryName)

        bw.Write(BaseKey)
        bw.Write(BasePartNumber)
        bw.Write(BaseDescription)

        bw.Write(LampIncluded)
        bw.Write(NumberOfLamps)
        ' The lamp writes its own fields in the middle of the sequence, and Load reads them back
        ' at the same position through Lamp.Load.
        Lamp.Save(bw)
        bw.Write(Symbol)
        bw.Write(SymbolLabel)

        bw.Write(ListPrice)
        bw.Write(DiscountRate)
        bw.Write(LaborRate)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
        bw.Write(TiedAssembly)
    End Sub

    ''' <summary>
    ''' Reads fields in exactly the order Save writes them, and any change to one must be made to
    ''' the other; rev is passed only to the lamp.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        ManufacturerKey = br.ReadString
        ManufacturerName = br.ReadString
        CategoryKey = br.ReadString
        CategoryName = br.ReadString
        BaseKey = br.ReadString
        BasePartNumber = br.ReadString
        BaseDescription = br.ReadString
        LampIncluded = br.ReadBoolean
        NumberOfLamps = br.ReadInt32
        Lamp.Load(br, rev)
        Symbol = br.ReadString
        SymbolLabel = br.ReadString
        ListPrice = br.ReadDouble
        DiscountRate = br.ReadDouble
        LaborRate = br.ReadDouble
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString
        TiedAssembly = br.ReadString
    End Sub
    Friend Function Clone() As CsFixture
        Clone = New CsFixture

        Clone.Key = Me.Key
        Clone.Description = Me.Description
        Clone.ManufacturerKey = Me.ManufacturerKey
        Clone.ManufacturerName = Me.ManufacturerName
        Clone.CategoryKey = Me.CategoryKey
        Clone.CategoryName = Me.CategoryName
        Clone.BaseKey = Me.BaseKey
        Clone.BasePartNumber = Me.BasePartNumber
        Clone.BaseDescription = Me.BaseDescription
        Clone.LampIncluded = Me.LampIncluded
        Clone.NumberOfLamps = Me.NumberOfLamps
        ' Lamp and Node are cloned, so changing them on the copy does not affect this fixture.
        Clone.Lamp = Me.Lamp.Clone
        Clone.Symbol = Me.Symbol
        Clone.SymbolLabel = Me.SymbolLabel
        Clone.ListPrice = Me.ListPrice
        Clone.DiscountRate = Me.DiscountRate
        Clone.LaborRate = Me.LaborRate
        Clone.EquipmentCode = Me.EquipmentCode
        Clone.PartNumber = Me.PartNumber
        Clone.SupplierCode = Me.SupplierCode
        Clone.TiedAssembly = Me.TiedAssembly
        Clone.Node = Me.Node.Clone
        ' The symbol reference is shared, not cloned, and the setter adds the clone's DataVisual
        ' to the same EntityVisual as this fixture's visual.
        Clone.SymbolReference = pSymRef
        Clone.ReportQuantity = ReportQuantity
        Clone.ReportKey = ReportKey
        Clone.LegendColor = LegendColor
        Clone.LegendLineStyle = LegendLineStyle
        Clone.LegendLineThickness = LegendLineThickness
        ' Wiring state such as Assigned, ParentWire, IsEndOfBranch and CalculatedVoltage is not
        ' copied, so the clone starts with its default values.
        Clone.LegendLineScale = LegendLineScale
    End Function

    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, UpdateType As CsUpdateType)
    End Sub

    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub

End Class
