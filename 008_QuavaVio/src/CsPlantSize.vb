' Holds one size option of a plant: its symbol names, colour, radius, spacing, area type, fill and
' pricing. The class moves these values between three stores. LoadRecord and SaveRecord read and
' upsert one PlantSizeData row by Key through the shared lConn connection. Save and Load write and
' read a fixed binary sequence inside document files. Clone yields an independent copy. The
' constructor creates Fill first, so LoadRecord and Load can set its members in place.
Imports System.Windows.Media.Imaging
Imports ADODB

Public Class CsPlantSize

    Public Key As String
    Public PlantKey As String
    Public Name As String
    Public SymbolType As CsPlantSymbolType
    Public SymbolExterior As String 'stores the name of the symbol in the PStyleLite SymbolLibrary
    Public SymbolInterior As String 'stores the name of the symbol in the PStyleLite SymbolLibrary
    Public Color As System.Windows.Media.Color
    Public Radius As Double
    Public Spacing As Double
    Public AreaType As CsPlantAreaType
    Public Fill As CsFill
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = "" 'holds PlantAreaRecord.key.  Will add or subract Plantarea as package is added or remved from pl


    ''' <summary>
    ''' Fill must exist before LoadRecord or Load run, because both assign its members rather than
    ''' replacing the object.
    ''' </summary>
    Public Sub New()
        Fill = New CsFill
    End Sub
    ''' <summary>
    ''' Returns True and overwrites the fields only when a row with this key exists. On a miss it
    ''' returns False and leaves every field as it was.
    ''' </summary>
    Public Function LoadRecord(ByVal PlantSizeKey As String) As Boolean

        Dim oRs As New Recordset
        Dim ssql As String
        ' Doubling single quotes keeps the key inside the SQL literal, so a key a'b becomes
        ' 'a''b'.
        ssql = "SELECT * FROM PlantSizeData WHERE Key = '" & Replace(PlantSizeKey, "'", "''") & "'"
        ' A forward-only, read-only cursor is enough because the row is read once and never
        ' edited.
        oRs.Open(ssql, lConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' A recordset positioned at both BOF and EOF is empty, so any other state means the key
        ' was found.
        If Not oRs.EOF And Not oRs.BOF Then
            Me.Key = oRs.Fields("Key").Value
            Me.Name = oRs.Fields("PlantSizeName").Value
            Me.PlantKey = oRs.Fields("PlantKey").Value
            Me.SymbolType = oRs.Fields("SymbolType").Value
            Me.SymbolExterior = oRs.Fields("SymbolExterior").Value
            Me.SymbolInterior = oRs.Fields("SymbolInterior").Value
            ' Colours are stored as strings and converted back here, matching the
            ' convColorToString calls in SaveRecord.
            Me.Color = convStringToMediaColor(oRs.Fields("Color").Value)
            Me.Radius = oRs.Fields("Radius").Value
            Me.Spacing = oRs.Fields("Spacing").Value
            Me.AreaType = oRs.Fields("AreaType").Value
            Me.Fill.Type = oRs.Fields("FillType").Value
            Me.Fill.SolidColor = convStringToMediaColor(oRs.Fields("FillSolidColor").Value)
            Me.Fill.GradiantColor1 = convStringToMediaColor(oRs.Fields("FillGradiantColor1").Value)
            Me.Fill.GradiantColor2 = convStringToMediaColor(oRs.Fields("FillGradiantColor2").Value)
            Me.Fill.LinearGradiantAngle = oRs.Fields("FillLinearGradiantAngle").Value
            Me.Fill.HatchName = oRs.Fields("FillHatchName").Value
            Me.Fill.HatchAngle = oRs.Fields("FillHatchAngle").Value
            Me.Fill.HatchScale = oRs.Fields("FillHatchScale").Value
            Me.Fill.HatchColor = convStringToMediaColor(oRs.Fields("FillHatchColor").Value)
            Me.Fill.HatchBackgroundColor = convStringToMediaColor(oRs.Fields("FillHatchBackgroundColor").Value)
            Me.Fill.ImageCategory = oRs.Fields("FillImageCategory").Value
            Me.Fill.ImageName = oRs.Fields("FillImageName").Value
            Me.Fill.ImageAngle = oRs.Fields("FillImageAngle").Value
            Me.Fill.ImageScale = oRs.Fields("FillImageScale").Value
            Me.Fill.RenderType = oRs.Fields("FillRenderType").Value
            Me.Fill.RenderAngle = oRs.Fields("FillRenderAngle").Value
            Me.Fill.RenderScale = oRs.Fields("FillRenderScale").Value
            ' An image is loaded only when a file name is set. The path is built from the
            ' application folder, then data\fills, the category and the name.
            If Not Me.Fill.ImageName = "" Then
                Try
                    Me.Fill.FillImage = New BitmapImage(New System.Uri(csApp.Path & "\data\fills\" & Me.Fill.ImageCategory & "\" & Me.Fill.ImageName))
                Catch ex As Exception
                    ' A missing or unreadable image file leaves FillImage as Nothing instead of
                    ' stopping the whole load.
                    Me.Fill.FillImage = Nothing
                End Try
            End If
            Me.ListPrice = oRs.Fields("ListPrice").Value
            Me.DiscountRate = oRs.Fields("DiscountRate").Value
            Me.LaborRate = oRs.Fields("LaborRate").Value
            Me.EquipmentCode = oRs.Fields("EquipmentCode").Value
            Me.PartNumber = oRs.Fields("PartNumber").Value
            Me.SupplierCode = oRs.Fields("SupplierCode").Value
            Me.TiedAssembly = oRs.Fields("TiedAssembly").Value

            oRs.Close()
            Return True
        Else
            oRs.Close()
            Return False
        End If


    End Function
    ''' <summary>
    ''' Acts as an upsert. It updates the row matching Key, or inserts a new row with that Key when
    ''' none exists.
    ''' </summary>
    Public Sub SaveRecord()

        Dim oRs As New Recordset
        Dim ssql As String
        ssql = "SELECT * FROM PlantSizeData WHERE Key = '" & Replace(Me.Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking is used because AddNew and Update need an
        ' editable recordset, unlike the read-only cursor in LoadRecord.
        oRs.Open(ssql, lConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        If oRs.EOF And oRs.BOF Then
            oRs.AddNew()
            ' Key is written only for a new row, since an existing row already matched on it.
            oRs.Fields("Key").Value = Me.Key
        End If


        oRs.Fields("PlantKey").Value = Me.PlantKey
        oRs.Fields("PlantSizeName").Value = Me.Name
        ' Enum values are stored as their integer codes, and LoadRecord assigns those codes
        ' straight back to the enum fields.
        oRs.Fields("SymbolType").Value = CInt(Me.SymbolType)
        oRs.Fields("SymbolExterior").Value = Me.SymbolExterior
        oRs.Fields("SymbolInterior").Value = Me.SymbolInterior
        oRs.Fields("Color").Value = convColorToString(Me.Color)
        oRs.Fields("Radius").Value = Me.Radius
        oRs.Fields("Spacing").Value = Me.Spacing
        oRs.Fields("AreaType").Value = CInt(Me.AreaType)
        oRs.Fields("FillType").Value = CInt(Me.Fill.Type)
        oRs.Fields("FillSolidColor").Value = convColorToString(Me.Fill.SolidColor)
        oRs.Fields("FillGradiantColor1").Value = convColorToString(Me.Fill.GradiantColor1)
        oRs.Fields("FillGradiantColor2").Value = convColorToString(Me.Fill.GradiantColor2)
        oRs.Fields("FillLinearGradiantAngle").Value = Me.Fill.LinearGradiantAngle
        oRs.Fields("FillHatchName").Value = Me.Fill.HatchName
        oRs.Fields("FillHatchAngle").Value = Me.Fill.HatchAngle
        oRs.Fields("FillHatchScale").Value = Me.Fill.HatchScale
        oRs.Fields("FillHatchColor").Value = convColorToString(Me.Fill.HatchColor)
        oRs.Fields("FillHatchBackgroundColor").Value = convColorToString(Me.Fill.HatchBackgroundColor)
        oRs.Fields("FillImageCategory").Value = Me.Fill.ImageCategory
        oRs.Fields("FillImageName").Value = Me.Fill.ImageName
        oRs.Fields("FillImageAngle").Value = Me.Fill.ImageAngle
        oRs.Fields("FillImageScale").Value = Me.Fill.ImageScale
        oRs.Fields("FillRenderType").Value = Me.Fill.RenderType
        oRs.Fields("FillRenderAngle").Value = Me.Fill.RenderAngle
        oRs.Fields("FillRenderScale").Value = Me.Fill.RenderScale

        oRs.Fields("ListPrice").Value = Me.ListPrice
        oRs.Fields("DiscountRate").Value = Me.DiscountRate
        oRs.Fields("LaborRate").Value = Me.LaborRate
        oRs.Fields("EquipmentCode").Value = Me.EquipmentCode
        oRs.Fields("PartNumber").Value = Me.PartNumber
        oRs.Fields("SupplierCode").Value = Me.SupplierCode
        oRs.Fields("TiedAssembly").Value = Me.TiedAssembly

        oRs.Update()

        oRs.Close()


    End Sub
    ''' <summary>
    ''' The write order here must match the read order in Load exactly, field for field, or every
    ''' later value in the stream is misread.
    ''' </summary>
    Friend Sub Save(ByRef bw As IO.BinaryWriter)
        bw.Write(Key)
        bw.Write(Name)
        bw.Write(SymbolType)
        bw.Write(SymbolExterior)
        bw.Write(SymbolInterior)
        ' Only the red, green and blue bytes are written. Load rebuilds the colour with FromRgb,
        ' so alpha always returns as fully opaque.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(Radius)
        bw.Write(Spacing)
        bw.Write(AreaType)
        bw.Write(ListPrice)
        bw.Write(DiscountRate)
        bw.Write(LaborRate)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
        bw.Write(TiedAssembly)
    End Sub
    ''' <summary>
    ''' The rev argument is the stream's format revision. It decides whether fill data sits between
    ''' AreaType and ListPrice.
    ''' </summary>
    Friend Sub Load(ByRef br As IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString()
        Name = br.ReadString()
        ' SymbolType and AreaType are read as four-byte integers, so the matching writes in Save
        ' must keep that width.
        SymbolType = br.ReadInt32()
        SymbolExterior = br.ReadString()
        SymbolInterior = br.ReadString()
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte(), br.ReadByte(), br.ReadByte())
        Radius = br.ReadDouble()
        Spacing = br.ReadDouble()
        AreaType = br.ReadInt32()

        ' Fill bytes are read only from revisions below 76. Save writes none, so in newer streams
        ' ListPrice follows AreaType directly.
        If rev < 76 Then
            Fill.LoadFill(br, rev)
        End If

        ListPrice = br.ReadDouble()
        DiscountRate = br.ReadDouble()
        LaborRate = br.ReadDouble()
        EquipmentCode = br.ReadString()
        PartNumber = br.ReadString()
        SupplierCode = br.ReadString()
        TiedAssembly = br.ReadString()

    End Sub
    ''' <summary>
    ''' Color is a value type and is copied outright. Fill is cloned so that editing the copy's fill
    ''' leaves the original unchanged.
    ''' </summary>
    Public Function Clone() As CsPlantSize

        Dim oCopy As New CsPlantSize
        oCopy.Key = Key
        oCopy.Name = Name
        oCopy.SymbolType = SymbolType
        oCopy.SymbolExterior = SymbolExterior
        oCopy.SymbolInterior = SymbolInterior
        oCopy.Color = Color
        oCopy.Radius = Radius
        oCopy.Spacing = Spacing
        oCopy.AreaType = AreaType
        oCopy.Fill = Fill.Clone
        oCopy.ListPrice = ListPrice
        oCopy.DiscountRate = DiscountRate
        oCopy.LaborRate = LaborRate
        oCopy.EquipmentCode = EquipmentCode
        oCopy.PartNumber = PartNumber
        oCopy.SupplierCode = SupplierCode
        oCopy.TiedAssembly = TiedAssembly

        Return oCopy
    End Function
End Class
