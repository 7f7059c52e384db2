' Models storm drainage for a drawing. Drainage areas compute runoff, a minimum pipe inside
' diameter and a grate open area from three inputs: an outlined area, a surface type and a
' rainfall intensity. Equipment and pipe items read their catalog details and prices from a
' database. Each data class hangs off a drawing entity: the area off a closed polyline on the
' "Drainage Areas" layer, the pipe off a polyline or arc on the "Drainage Pipe" layer, and the
' equipment off a symbol reference whose visual holds its DataVisual. Equipment and pipe fill
' themselves from the Equipment or Pipe table with LoadRecord and write edits back to an existing
' row with SaveRecord. Every class's Save writes a type-name string and then a subset of fields,
' which Load must read back in the same order.
Imports System.Math
Imports Spire.Pdf.Graphics.Fonts
Imports System.Windows.Media
Imports WW.Cad.Model
Imports System.Windows
Imports Xceed.Wpf.Toolkit
Imports System.Windows.Ink
Imports Xceed.Wpf.Toolkit.Zoombox
Imports WW.Tools.Xml
Imports System.CodeDom
Imports System.Configuration.Assemblies
Imports System.Windows.Controls.Primitives
Imports System.Drawing.Drawing2D
Imports System.IO
Imports WW.Cad.Base
Imports System.Security
Imports System.Security.Policy
Imports System.Security.Permissions
Imports Irricalc.Net
''' <summary>
''' Runoff, pipe size and grate area all flow from Area, CoefficientOfRunoff and RainfallIntensity,
''' so changing the outline, the surface type or the intensity changes all three results.
''' </summary>
Public Class CsDrainageArea
    Inherits CsDataObject
    Private pParent As CsEntity
    Public Description As String = ""
    ''' <summary>
    ''' The default surface is bare clay, which gives a coefficient of 0.75 until another type is
    ''' chosen.
    ''' </summary>
    Public CoefficientOfRunoffType As CsCoefficientOfRunoffType = CsCoefficientOfRunoffType.ClayBare
    Public RainfallIntensity As Double
    Enum CsCoefficientOfRunoffType
        ConcreteAsphaltRoof
        ClayBare
        ClayLightVegetation
        ClayDenseVegetation
        GravelCompact
        GravelBare
        GravelLightVegetation
        GravelDenseVegetation
        LoamBare
        LoamLightVegetation
        LoamDenseVegetation
        SandBare
        SandLightVegetation
        SandDenseVegetation
        GrassArea
    End Enum
    Public Property ParentEntity() As CsEntity
        Get
            Return pParent
        End Get
        Set(ByVal value As CsEntity)
            pParent = value
            ' The parent must be a CsPolyline or Nothing. The conversion runs before the Try, so
            ' any other entity type raises from the setter even though pParent has already been
            ' replaced.
            Dim polyline As CsPolyline = pParent
            ' A Nothing parent or a missing document makes these calls throw. The exception is
            ' swallowed, so the layer and closed flag are simply not set.
            Try
                pParent.Document.SetLayer("Drainage Areas", CsLayer.CsLayerType.General)
                pParent.Layer = "Drainage Areas"
                ' The outline is forced closed so that its path encloses an area for the Area
                ' property to measure.
                polyline.polylineClosed = True
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public ReadOnly Property Area() As Double
        Get
            Try
                ' The parent's path area is computed with an absolute tolerance of 0.01. Any
                ' failure, including having no parent, yields 0 rather than an exception.
                Return ParentEntity.Path.GetArea(0.01, ToleranceType.Absolute)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    Public ReadOnly Property CoefficientOfRunoff() As Double
        Get
            ' Every enum member has a case here. An integer outside the enum, for example one read
            ' back by Load, matches none, and the property returns the Double default of 0.
            Select Case CoefficientOfRunoffType
                Case CsCoefficientOfRunoffType.ConcreteAsphaltRoof : Return 1
                Case CsCoefficientOfRunoffType.ClayBare : Return 0.75
                Case CsCoefficientOfRunoffType.ClayLightVegetation : Return 0.6
                Case CsCoefficientOfRunoffType.ClayDenseVegetation : Return 0.5
                Case CsCoefficientOfRunoffType.GravelCompact : Return 0.7
                Case CsCoefficientOfRunoffType.GravelBare : Return 0.65
                Case CsCoefficientOfRunoffType.GravelLightVegetation : Return 0.5
                Case CsCoefficientOfRunoffType.GravelDenseVegetation : Return 0.4
                Case CsCoefficientOfRunoffType.LoamBare : Return 0.6
                Case CsCoefficientOfRunoffType.LoamLightVegetation : Return 0.45
                Case CsCoefficientOfRunoffType.LoamDenseVegetation : Return 0.35
                Case CsCoefficientOfRunoffType.SandBare : Return 0.5
                Case CsCoefficientOfRunoffType.SandLightVegetation : Return 0.4
                Case CsCoefficientOfRunoffType.SandDenseVegetation : Return 0.3
                Case CsCoefficientOfRunoffType.GrassArea : Return 0.35
            End Select
        End Get
    End Property
    Public ReadOnly Property CoefficientOfRunoffDescription() As String
        Get
            ' This uses the same cases as CoefficientOfRunoff, so a new enum member needs a case
            ' in both. An unmatched value returns Nothing.
            Select Case CoefficientOfRunoffType
                Case CsCoefficientOfRunoffType.ConcreteAsphaltRoof : Return "Concrete, Asphalt, Roof"
                Case CsCoefficientOfRunoffType.ClayBare : Return "Clay - Bare"
                Case CsCoefficientOfRunoffType.ClayLightVegetation : Return "Clay - Light Vegetation"
                Case CsCoefficientOfRunoffType.ClayDenseVegetation : Return "Clay - Dense Vegetation"
                Case CsCoefficientOfRunoffType.GravelCompact : Return "Gravel - Compact"
                Case CsCoefficientOfRunoffType.GravelBare : Return "Gravel - Bare"
                Case CsCoefficientOfRunoffType.GravelLightVegetation : Return "Gravel - Light Vegetation"
                Case CsCoefficientOfRunoffType.GravelDenseVegetation : Return "Gravel - Dense Vegetation"
                Case CsCoefficientOfRunoffType.LoamBare : Return "Loam - Bare"
                Case CsCoefficientOfRunoffType.LoamLightVegetation : Return "Loam - Light Vegetation"
                Case CsCoefficientOfRunoffType.LoamDenseVegetation : Return "Loam - Dense Vegetation"
                Case CsCoefficientOfRunoffType.SandBare : Return "Sand - Bare"
                Case CsCoefficientOfRunoffType.SandLightVegetation : Return "Sand - Light Vegetation"
                Case CsCoefficientOfRunoffType.SandDenseVegetation : Return "Sand - Dense Vegetation"
                Case CsCoefficientOfRunoffType.GrassArea : Return "Grass Area"
            End Select
        End Get
    End Property
    Public ReadOnly Property Runoff() As Double
        Get
            Try
                ' This is the coefficient times intensity times area, divided by 96.23. For
                ' example, clay bare (0.75) at intensity 2 over an area of 10000 gives 15000 /
                ' 96.23, about 155.88. With no parent, Area is 0, so Runoff is 0.
                Return CoefficientOfRunoff * RainfallIntensity * Area / 96.23
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property MinimumPipeInsideDiameter() As Double
        Get
            Try
                ' This doubles the runoff, takes the square root, scales by 0.6389 and halves. For
                ' example, Runoff 2 gives Sqrt(4) = 2 and 0.6389 * 2 / 2 = 0.6389, while Runoff 8
                ' gives Sqrt(16) = 4 and 1.2778.
                Return 0.6389 * Sqrt(Runoff * 2) / 2
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    Public ReadOnly Property GrateOpenSurfaceArea() As Double
        Get
            Try
                ' The grate area grows linearly with runoff. For example, Runoff 100 gives 77.
                Return Runoff * 0.77
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The parent entity is not copied, so the clone's Area, Runoff and derived sizes are all 0
    ''' until it is given a parent.
    ''' </summary>
    Public Function Clone() As CsDrainageArea
        Dim sd As New CsDrainageArea
        sd.Description = Description
        sd.CoefficientOfRunoffType = CoefficientOfRunoffType
        sd.RainfallIntensity = RainfallIntensity
        Return sd
    End Function
    ''' <summary>
    ''' Reading starts at Description, so the type-name string that Save writes first must already
    ''' be consumed before Load is called.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Description = br.ReadString
        CoefficientOfRunoffType = br.ReadInt32
        RainfallIntensity = br.ReadDouble
    End Sub
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsDrainageArea")
        bw.Write(Description)
        ' The enum is written as its underlying Integer, which is 4 bytes and matches ReadInt32 in
        ' Load.
        bw.Write(CoefficientOfRunoffType)
        bw.Write(RainfallIntensity)
    End Sub
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As QuavaVio.CsUpdateType)

    End Sub
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
End Class

''' <summary>
''' These constants repeat the values in CsDrainageArea.CoefficientOfRunoff. Nothing links the two,
''' so a change to one must be made in the other by hand.
''' </summary>
Public Class CsCoefficientsOfRunoff
    Public Const ConcreteAsphaltRoof As Double = 1
    Public Const ClayBare As Double = 0.75
    Public Const ClayLightVegetation As Double = 0.6
    Public Const ClayDenseVegetation As Double = 0.5
    Public Const GravelCompact As Double = 0.7
    Public Const GravelBare As Double = 0.65
    Public Const GravelLightVegetation As Double = 0.5
    Public Const GravelDenseVegetation As Double = 0.4
    Public Const LoamBare As Double = 0.6
    Public Const LoamLightVegetation As Double = 0.45
    Public Const LoamDenseVegetation As Double = 0.35
    Public Const SandBare As Double = 0.5
    Public Const SandLightVegetation As Double = 0.4
    Public Const SandDenseVegetation As Double = 0.3
    Public Const GrassArea As Double = 0.35
End Class
Public Class CsDrainageEquipment
    Inherits CsDataObject
    Public ManufacturerName As String
    Public ManufacturerKey As String
    Public Symbol As String
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""
    Private pSymRef As CsSymbolReference
    Public Sub New()
        ' The scale of -1 on y mirrors the DataVisual about the origin, flipping its vertical
        ' direction relative to the parent visual.
        MyBase.DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub
    Public Property SymbolReference() As CsSymbolReference
        Get
            Return pSymRef
        End Get
        Set(ByVal value As CsSymbolReference)
            ' The DataVisual is detached from the old symbol's visual before it joins the new one.
            ' If the value is Nothing, the removal still happens, and the Add then throws and is
            ' swallowed, leaving the visual unattached.
            Dim oldSymRef As CsSymbolReference = pSymRef
            pSymRef = value
            Try
                If oldSymRef IsNot Nothing Then oldSymRef.EntityVisual.Children.Remove(MyBase.DataVisual)
                pSymRef.EntityVisual.Children.Add(MyBase.DataVisual)
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public Function LoadRecord(ByVal FixtureKey As String) As Boolean
        Dim rs As New ADODB.Recordset, sSQL As String
        ' Single quotes in the key are doubled so the value stays a single SQL string literal. The
        ' forward-only, read-only cursor suits this one-pass read.
        sSQL = "SELECT * FROM Equipment WHERE Key = '" & Replace(FixtureKey, "'", "''") & "'"
        rs.Open(sSQL, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Try
            With rs
                If Not .EOF And Not .BOF Then
                    Dim tmpKey As String = .Fields("Key").Value
                    Key = tmpKey
                    Description = .Fields("Description").Value
                    ManufacturerKey = .Fields("ManufacturerKey").Value
                    Dim mrs As ADODB.Recordset = Nothing
                    Try
                        ' If the manufacturer lookup fails, the name becomes an empty string and
                        ' the rest of the record still loads. mrs is closed only when Execute
                        ' returned a recordset.
                        mrs = dConn.Execute("SELECT Name FROM EquipmentManufacturers WHERE Key = '" & Replace(ManufacturerKey, "'", "''") & "'")
                        ManufacturerName = mrs.Fields(0).Value
                    Catch : ManufacturerName = ""
                    End Try
                    If mrs IsNot Nothing Then mrs.Close()
                    SymbolLabel = .Fields("SymbolLabel").Value
                    Symbol = .Fields("Symbol").Value
                    ' Any field read that throws, such as a null value assigned to a String or
                    ' Double, ends the load with that exception. The Finally still closes rs, and
                    ' fields assigned earlier keep their new values.
                    Color = convStringToMediaColor(.Fields("Color").Value)
                    ListPrice = .Fields("ListPrice").Value
                    DiscountRate = .Fields("DiscountRate").Value
                    LaborRate = .Fields("LaborRate").Value
                    EquipmentCode = .Fields("EquipmentCode").Value
                    PartNumber = .Fields("PartNumber").Value
                    SupplierCode = .Fields("SupplierCode").Value
                    TiedAssembly = .Fields("TiedAssembly").Value
                    Return True
                Else
                    Return False
                End If
            End With
        Finally
            ' The Finally runs on both Return paths, so the recordset is closed whether or not the
            ' key was found.
            rs.Close()
        End Try
    End Function
    Public Sub SaveRecord()
        Dim rs As New ADODB.Recordset, sSQL As String
        sSQL = "SELECT * FROM Equipment WHERE Key = '" & Replace(Key, "'", "''") & "'"
        ' The keyset cursor with optimistic locking allows the row's fields to be edited and
        ' written back with Update.
        rs.Open(sSQL, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        With rs
            ' Only an existing row is updated, and no row is added when the key is missing. Key,
            ' Description, ManufacturerKey and SymbolLabel are not written back.
            If Not .EOF And Not .BOF Then
                .Fields("Symbol").Value = Symbol
                .Fields("Color").Value = convColorToString(Color)
                .Fields("ListPrice").Value = ListPrice
                .Fields("DiscountRate").Value = DiscountRate
                .Fields("LaborRate").Value = LaborRate
                .Fields("EquipmentCode").Value = EquipmentCode
                .Fields("PartNumber").Value = PartNumber
                .Fields("SupplierCode").Value = SupplierCode
                .Fields("TiedAssembly").Value = TiedAssembly
                .Update()
            End If
            .Close()
        End With
    End Sub
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsDrainageEquipment")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        bw.Write(Symbol)
        ' Color.R, G and B are Bytes, so each channel takes one byte. Load reads them with three
        ' ReadByte calls, evaluated left to right, so the order is R, G, B.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
    End Sub
    ''' <summary>
    ''' The prices, rates and TiedAssembly are not in this stream, so after Load they keep whatever
    ''' values they held before.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        Symbol = br.ReadString
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte(), br.ReadByte(), br.ReadByte())
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString
    End Sub
    ''' <summary>
    ''' SymbolLabel and the symbol reference are not copied, so the clone has no attached visual.
    ''' </summary>
    Public Function Clone() As CsDrainageEquipment
        Dim se As New CsDrainageEquipment
        se.Key = Key
        se.ManufacturerName = ManufacturerName
        se.ManufacturerKey = ManufacturerKey
        se.Description = Description
        se.Symbol = Symbol
        se.Color = Color
        se.ListPrice = ListPrice
        se.DiscountRate = DiscountRate
        se.LaborRate = LaborRate
        se.EquipmentCode = EquipmentCode
        se.PartNumber = PartNumber
        se.SupplierCode = SupplierCode
        se.TiedAssembly = TiedAssembly
        ' The report and legend members belong to the base class. They are copied here as well,
        ' although Save does not serialize them.
        se.ReportQuantity = ReportQuantity
        se.ReportKey = ReportKey
        se.LegendColor = LegendColor
        se.LegendLineStyle = LegendLineStyle
        se.LegendLineThickness = LegendLineThickness
        se.LegendLineScale = LegendLineScale

        Return se
    End Function
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As QuavaVio.CsUpdateType)

    End Sub
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
End Class
Public Class CsDrainagePipe
    Inherits CsDataObject
    Public ManufacturerName As String
    Public ManufacturerKey As String
    Public InsideDiameter As Double
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""
    Private pParent As CsEntity
    Public Property ParentEntity() As CsEntity
        Get
            Return pParent
        End Get
        Set(ByVal value As CsEntity)
            ' The DataVisual is moved from the old parent's visual to the new one. The layer is
            ' set only when the new parent belongs to a document.
            Dim oldParent As CsEntity = pParent
            pParent = value
            If pParent IsNot Nothing Then
                If oldParent IsNot Nothing Then oldParent.EntityVisual.Children.Remove(DataVisual)
                pParent.EntityVisual.Children.Add(DataVisual)
                If pParent.Document IsNot Nothing Then
                    pParent.Document.SetLayer("Drainage Pipe", CsLayer.CsLayerType.PipeDrainage)
                    pParent.Layer = "Drainage Pipe"
                End If
            Else
                ' Clearing the parent detaches the visual from the old parent. If there was no old
                ' parent, the resulting exception is swallowed.
                Try
                    oldParent.EntityVisual.Children.Remove(DataVisual)
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property
    Public ReadOnly Property Length() As Double
        Get
            Dim l As Double = 0
            Try
                ' Dispatch uses the exact runtime type name, so any other entity type, including a
                ' type derived under another name, gives a length of 0. A Nothing parent throws
                ' into the Catch, which also gives 0.
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        l = CType(ParentEntity, CsPolyline).Length
                    Case "CsArc"
                        Dim arc As CsArc = ParentEntity
                        ' The arc length, not the chord: a half circle of radius 1 gives about 3.14.
                        l = arc.Length
                End Select

            Catch ex As Exception
            End Try
            Return l
        End Get
    End Property
    Public Sub New()
        MyBase.DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub
    Public Function LoadRecord(ByVal EquipmentKey As String) As Boolean
        Dim rs As New ADODB.Recordset, sSQL As String
        ' Single quotes are doubled as in the equipment lookup. The result is read once through a
        ' forward-only, read-only cursor.
        sSQL = "SELECT * FROM Pipe WHERE Key = '" & Replace(EquipmentKey, "'", "''") & "'"
        rs.Open(sSQL, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Try
            With rs
                If Not .EOF And Not .BOF Then
                    Dim tmpKey As String = .Fields("Key").Value
                    Key = tmpKey
                    Description = .Fields("Description").Value
                    ManufacturerKey = .Fields("ManufacturerKey").Value
                    Dim mrs As ADODB.Recordset = Nothing
                    Try
                        ' A failed lookup in PipeManufacturers leaves an empty manufacturer name
                        ' without stopping the load.
                        mrs = dConn.Execute("SELECT Name FROM PipeManufacturers WHERE Key = '" & Replace(ManufacturerKey, "'", "''") & "'")
                        ManufacturerName = mrs.Fields(0).Value
                    Catch : ManufacturerName = ""
                    End Try
                    If mrs IsNot Nothing Then mrs.Close()
                    SymbolLabel = .Fields("SymbolLabel").Value
                    Color = convStringToMediaColor(.Fields("Color").Value)
                    InsideDiameter = .Fields("InsideDiameter").Value
                    ListPrice = .Fields("ListPrice").Value
                    DiscountRate = .Fields("DiscountRate").Value
                    LaborRate = .Fields("LaborRate").Value
                    EquipmentCode = .Fields("EquipmentCode").Value
                    PartNumber = .Fields("PartNumber").Value
                    SupplierCode = .Fields("SupplierCode").Value
                    TiedAssembly = .Fields("TiedAssembly").Value
                    Return True
                Else
                    Return False
                End If
            End With
        Finally
            ' The recordset is closed whether the key is found, missing, or a field read throws.
            rs.Close()
        End Try
    End Function
    Public Sub SaveRecord()
        Dim rs As New ADODB.Recordset, sSQL As String
        sSQL = "SELECT * FROM Pipe WHERE Key = '" & Replace(Key, "'", "''") & "'"
        rs.Open(sSQL, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        With rs
            ' Only an existing Pipe row is changed. Key, Description, ManufacturerKey and
            ' SymbolLabel stay as they are stored.
            If Not .EOF And Not .BOF Then
                .Fields("Color").Value = convColorToString(Color)
                .Fields("InsideDiameter").Value = InsideDiameter
                .Fields("ListPrice").Value = ListPrice
                .Fields("DiscountRate").Value = DiscountRate
                .Fields("LaborRate").Value = LaborRate
                .Fields("EquipmentCode").Value = EquipmentCode
                .Fields("PartNumber").Value = PartNumber
                .Fields("SupplierCode").Value = SupplierCode
                .Fields("TiedAssembly").Value = TiedAssembly
                .Update()
            End If
            .Close()
        End With
    End Sub
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsDrainagePipe")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        ' InsideDiameter is written as a Double between the colour bytes and EquipmentCode. Load
        ' reads it back with ReadDouble at the same position.
        bw.Write(InsideDiameter)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
    End Sub
    ''' <summary>
    ''' As with the other Load methods, the leading type-name string must already be consumed.
    ''' Prices, rates and TiedAssembly are not read from the stream.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte(), br.ReadByte(), br.ReadByte())
        InsideDiameter = br.ReadDouble
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString
    End Sub
    ''' <summary>
    ''' SymbolLabel is not copied, and the clone has no parent entity, so its Length is 0.
    ''' </summary>
    Public Function Clone() As CsDrainagePipe
        Dim se As New CsDrainagePipe
        se.Key = Key
        se.ManufacturerName = ManufacturerName
        se.ManufacturerKey = ManufacturerKey
        se.Description = Description
        se.Color = Color
        se.InsideDiameter = InsideDiameter
        se.ListPrice = ListPrice
        se.DiscountRate = DiscountRate
        se.LaborRate = LaborRate
        se.EquipmentCode = EquipmentCode
        se.PartNumber = PartNumber
        se.SupplierCode = SupplierCode
        se.TiedAssembly = TiedAssembly
        ' The base-class report and legend settings are copied too, which Save does not persist.
        se.ReportQuantity = ReportQuantity
        se.ReportKey = ReportKey
        se.LegendColor = LegendColor
        se.LegendLineStyle = LegendLineStyle
        se.LegendLineThickness = LegendLineThickness
        se.LegendLineScale = LegendLineScale

        Return se
    End Function

    ''' <summary>
    ''' Both drawing overrides leave the pipe's DataVisual as it is; they draw nothing.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As QuavaVio.CsUpdateType)

    End Sub
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
End Class
