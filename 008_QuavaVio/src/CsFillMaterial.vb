' Describes a fill material: catalog identity, pricing, the unit it is priced in, and the fill
' appearance used to draw it. The object is persisted in two independent ways. Load and Save
' stream it inside a document, nested in area records, with the same field order in both.
' LoadRecord and SaveRecord map it to a FillMaterials row through the shared ADODB connection,
' pulling the category name from FillMaterialCategories. Clone makes an independent copy including
' its fill. Three small point and rate holder classes follow at the end.
Imports System.IO
Imports System.Windows
Imports System.Math
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Imports QuavaVio.modData
Imports QuavaVio.modConversions

Partial Public Class CsFillMaterial
    Inherits CsDataObject


    'Data
    Public CategoryKey As String = ""
    Public CategoryName As String = ""
    ''' <summary>
    ''' Chooses the unit CsArea.CalculateFillArea converts area into. The default NA makes that
    ''' calculation return 0.
    ''' </summary>
    Public PriceType As CsFillMaterialPriceType = CsFillMaterialPriceType.NA
    ''' <summary>
    ''' Created up front so Load and LoadRecord can populate the fill without allocating it
    ''' themselves.
    ''' </summary>
    Public Fill As New CsFill
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Friend ReportItemType As Integer
    Friend ReportItemTypeName As String

    ''' <summary>
    ''' Expects the "CsFillMaterial" tag to have been read already; CsArea.Load consumes it as its
    ''' existence marker.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Me.Description = br.ReadString
        Me.Key = br.ReadString
        Me.CategoryKey = br.ReadString
        Me.CategoryName = br.ReadString
        ' The enum is stored as a 32-bit integer, matching the CInt write in Save.
        Me.PriceType = br.ReadInt32
        Me.Fill.LoadFill(br, rev)
        Me.ListPrice = br.ReadDouble
        Me.DiscountRate = br.ReadDouble
        Me.LaborRate = br.ReadDouble
        Me.EquipmentCode = br.ReadString
        Me.PartNumber = br.ReadString
        Me.SupplierCode = br.ReadString
    End Sub
    ''' <summary>
    ''' The leading tag doubles as the "present" marker that CsArea.Load tests against "Nothing".
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsFillMaterial")
        bw.Write(Me.Description)
        bw.Write(Me.Key)
        bw.Write(Me.CategoryKey)
        bw.Write(Me.CategoryName)
        bw.Write(CInt(Me.PriceType))
        Me.Fill.SaveFill(bw)
        bw.Write(Me.ListPrice)
        bw.Write(Me.DiscountRate)
        bw.Write(Me.LaborRate)
        bw.Write(Me.EquipmentCode)
        bw.Write(Me.PartNumber)
        bw.Write(Me.SupplierCode)
    End Sub
    ''' <summary>
    ''' Returns True only when both the material row and its category row are found. No field is
    ''' assigned before both lookups succeed, so on False the object is left unchanged.
    ''' </summary>
    Public Function LoadRecord(ByVal ValveKey As String) As Boolean
        Dim SQL As String
        Dim lrs As New ADODB.Recordset
        Dim lrs2 As New ADODB.Recordset

        ' Single quotes in the key are doubled so the value stays inside the SQL string literal.
        SQL = "SELECT * FROM FillMaterials WHERE Key = '" & Replace(ValveKey, "'", "''") & "'"
        lrs.Open(SQL, modMain.lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not lrs.EOF And Not lrs.BOF Then


            ' Appending "" turns a database Null category key into an empty string before Replace
            ' is applied.
            SQL = "SELECT Key, Name FROM FillMaterialCategories WHERE Key = '" & Replace(lrs("CategoryKey").Value & "", "'", "''") & "'"
            lrs2.Open(SQL, modMain.lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If Not lrs2.EOF And Not lrs2.BOF Then
                Me.Key = lrs("Key").Value
                Me.CategoryKey = lrs("CategoryKey").Value
                Me.CategoryName = lrs2("Name").Value
                Me.Description = lrs("Description").Value
                Me.PriceType = lrs("PriceType").Value
                Me.Fill.Type = lrs("FillType").Value
                Me.Fill.SolidColor = convStringToMediaColor(lrs("FillSolidColor").Value)
                Me.Fill.GradiantColor1 = convStringToMediaColor(lrs("FillGradiantColor1").Value)
                Me.Fill.GradiantColor2 = convStringToMediaColor(lrs("FillGradiantColor2").Value)
                Me.Fill.LinearGradiantAngle = lrs("FillLinearGradiantAngle").Value
                Me.Fill.HatchName = lrs("FillHatchName").Value
                Me.Fill.HatchAngle = lrs("FillHatchAngle").Value
                Me.Fill.HatchScale = lrs("FillHatchScale").Value
                Me.Fill.HatchColor = convStringToMediaColor(lrs("FillHatchColor").Value)
                Me.Fill.HatchBackgroundColor = convStringToMediaColor(lrs("FillHatchBackgroundColor").Value)
                Me.Fill.ImageCategory = lrs("FillImageCategory").Value
                Me.Fill.ImageName = lrs("FillImageName").Value
                Me.Fill.ImageAngle = lrs("FillImageAngle").Value
                Me.Fill.ImageScale = lrs("FillImageScale").Value
                Me.Fill.RenderType = lrs("FillRenderType").Value
                Me.Fill.RenderAngle = lrs("FillRenderAngle").Value
                Me.Fill.RenderScale = lrs("FillRenderScale").Value
                ' Fill images are looked up under the application path in
                ' data\fills\category\name. A missing or unreadable file leaves FillImage as
                ' Nothing instead of failing the load.
                If Me.Fill.ImageName <> "" Then
                    Try
                        Me.Fill.FillImage = New BitmapImage(New Uri(modMain.csApp.Path & "\data\fills\" & Me.Fill.ImageCategory & "\" & Me.Fill.ImageName))
                    Catch ex As Exception
                        Me.Fill.FillImage = Nothing
                    End Try
                End If

                Me.ListPrice = lrs("ListPrice").Value
                Me.DiscountRate = lrs("DiscountRate").Value
                Me.LaborRate = lrs("LaborRate").Value
                Me.EquipmentCode = lrs("EquipmentCode").Value
                Me.PartNumber = lrs("PartNumber").Value
                Me.SupplierCode = lrs("SupplierCode").Value
                lrs2.Close()
                lrs.Close()
                Return True
            Else
                lrs2.Close()
                lrs.Close()
                Return False
            End If
        Else
            lrs.Close()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Writes this object's values back to the existing FillMaterials row with the same key. If no
    ''' row matches, nothing is written and no row is inserted.
    ''' </summary>
    Public Sub SaveRecord()
        Dim SQL As String

        Dim lrs As New ADODB.Recordset
        SQL = "SELECT * FROM FillMaterials WHERE Key = '" & Replace(Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking is needed here because the row is edited in
        ' place, unlike the read-only forward cursor in LoadRecord.
        lrs.Open(SQL, modMain.lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If Not lrs.EOF And Not lrs.BOF Then

            ' Key is only the lookup, and CategoryName is never stored on this table because
            ' LoadRecord reads it from the category table.
            lrs("CategoryKey").Value = Me.CategoryKey
            lrs("Description").Value = Me.Description
            lrs("PriceType").Value = Me.PriceType
            lrs("FillType").Value = CInt(Me.Fill.Type)
            lrs("FillSolidColor").Value = modConversions.convColorToString(Me.Fill.SolidColor)
            lrs("FillGradiantColor1").Value = modConversions.convColorToString(Me.Fill.GradiantColor1)
            lrs("FillGradiantColor2").Value = modConversions.convColorToString(Me.Fill.GradiantColor2)
            lrs("FillLinearGradiantAngle").Value = Me.Fill.LinearGradiantAngle
            lrs("FillHatchName").Value = Me.Fill.HatchName
            lrs("FillHatchAngle").Value = Me.Fill.HatchAngle
            lrs("FillHatchScale").Value = Me.Fill.HatchScale
            lrs("FillHatchColor").Value = modConversions.convColorToString(Me.Fill.HatchColor)
            lrs("FillHatchBackgroundColor").Value = modConversions.convColorToString(Me.Fill.HatchBackgroundColor)
            lrs("FillImageCategory").Value = Me.Fill.ImageCategory
            lrs("FillImageName").Value = Me.Fill.ImageName
            lrs("FillImageAngle").Value = Me.Fill.ImageAngle
            lrs("FillImageScale").Value = Me.Fill.ImageScale
            lrs("FillRenderType").Value = Me.Fill.RenderType
            lrs("FillRenderAngle").Value = Me.Fill.RenderAngle
            lrs("FillRenderScale").Value = Me.Fill.RenderScale

            lrs("ListPrice").Value = Me.ListPrice
            lrs("DiscountRate").Value = Me.DiscountRate
            lrs("LaborRate").Value = Me.LaborRate
            lrs("EquipmentCode").Value = Me.EquipmentCode
            lrs("PartNumber").Value = Me.PartNumber
            lrs("SupplierCode").Value = Me.SupplierCode

            lrs.Update()
        End If
        lrs.Close()
    End Sub
    ''' <summary>
    ''' Fill is deep copied through its own Clone, so appearance changes on the copy do not reach
    ''' the original.
    ''' </summary>
    Public Function Clone() As CsFillMaterial
        Dim ReturnValue As New CsFillMaterial
        ReturnValue.Key = Me.Key
        ReturnValue.CategoryKey = Me.CategoryKey
        ReturnValue.CategoryName = Me.CategoryName
        ReturnValue.Description = Me.Description
        ReturnValue.PriceType = Me.PriceType
        ReturnValue.Fill = Me.Fill.Clone()
        ReturnValue.ListPrice = Me.ListPrice
        ReturnValue.DiscountRate = Me.DiscountRate
        ReturnValue.LaborRate = Me.LaborRate
        ReturnValue.EquipmentCode = Me.EquipmentCode
        ReturnValue.PartNumber = Me.PartNumber
        ReturnValue.SupplierCode = Me.SupplierCode
        ReturnValue.LegendLineStyle = Me.LegendLineStyle
        ReturnValue.LegendLineThickness = Me.LegendLineThickness
        ReturnValue.LegendLineScale = Me.LegendLineScale
        Return ReturnValue
    End Function

    Friend Overloads Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)

    End Sub
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub


End Class
''' <summary>
''' Plain value holders pairing a precipitation rate with a distance, a sample point, or a point
''' with an angle.
''' </summary>
Public Class CsSprinklerDistribution
    Public Distance As Double
    Public PrecipRate As Double
End Class
Public Class CsDistributionSample
    Public PrecipRate As Double
    Public SamplePoint As Windows.Point
End Class
Public Class CsLayoutPoint
    Public Point As Windows.Point
    Public Angle As Double
End Class
