' Represents a linear drain product attached to a parent drawing entity, and reports its length
' when that entity is a polyline. Assigning ParentEntity moves DataVisual under the parent's
' visual and places the parent on the drainage linear drain layer. LoadRecord and SaveRecord read
' and update the LinearDrains catalog row over dConn. Save and Load write and read the drain's
' fields in the binary stream in one fixed order.
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports System.Math
Imports WW.Cad.Base
Imports WW.Cad.Drawing.GDI
Imports System.Drawing.Drawing2D
Imports System.Drawing.Font

Public Class CsLinearDrain
    Inherits CsDataObject

    Public ManufacturerName As String
    Public ManufacturerKey As String
    Public LineStyle As CsLineStyle
    Public LineThickness As Double
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double

    ''' <summary>
    ''' Backing field for ParentEntity; the parent's EntityVisual holds DataVisual as a child.
    ''' </summary>
    Private pParent As CsEntity
    Public Property ParentEntity() As CsEntity
        Get
            Return pParent
        End Get
        Set(ByVal value As CsEntity)
            Dim OldParent As CsEntity = pParent
            pParent = value
            ' The old parent releases DataVisual before the new parent takes it, since a visual
            ' can have only one parent.
            If pParent IsNot Nothing Then
                If OldParent IsNot Nothing Then OldParent.EntityVisual.Children.Remove(DataVisual)
                pParent.EntityVisual.Children.Add(DataVisual)
                ' When the parent has a document, the layer is made sure to exist as PipeDrainage
                ' and the parent entity is moved onto it; without a document the layer is left as
                ' it was.
                If pParent.Document IsNot Nothing Then
                    pParent.Document.SetLayer("Drainage Linear Drains", CsLayer.CsLayerType.PipeDrainage)
                    pParent.Layer = "Drainage Linear Drains"
                End If
            Else
                ' Clearing a parent that was never set leaves OldParent as Nothing, and the
                ' resulting exception is swallowed.
                Try
                    OldParent.EntityVisual.Children.Remove(DataVisual)
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property
    Public ReadOnly Property Length() As Double
        Get
            Try
                ' The runtime type name must match exactly, so only a CsPolyline parent yields a
                ' length; any other type, a missing parent or an error returns 0.
                Select Case ParentEntity.GetType.Name
                    Case "CsPolyline"
                        Dim PLine As CsPolyline
                        PLine = ParentEntity
                        Return PLine.Length
                    Case Else
                        Exit Property
                End Select
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""

    Public TiedAssembly As String = ""

    Public Sub New()
        DataVisual.Transform = New System.Windows.Media.ScaleTransform(1, -1, 0, 0)
    End Sub

    Public Function LoadRecord(ByVal EquipmentKey As String) As Boolean

        Dim SQL As String
        Dim Rs As ADODB.Recordset = New ADODB.RecordsetClass

        ' Always queries the drainage connection, with quotes in the key doubled.
        SQL = "SELECT * FROM LinearDrains WHERE Key = '" & Replace(EquipmentKey, "'", "''") & "'"

        Rs.Open(SQL, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not Rs.EOF And Not Rs.BOF Then
            Try
                Key = Rs.Fields("Key").Value
                Description = Rs.Fields("Description").Value
                ManufacturerKey = Rs.Fields("ManufacturerKey").Value
                Dim MRs As ADODB.Recordset = Nothing
                ' A missing manufacturer row or a failed read falls back to an empty
                ' ManufacturerName instead of failing the load, and MRs is closed either way.
                Try
                    MRs = dConn.Execute("SELECT Name FROM LinearDrainManufacturers WHERE Key = '" & Replace(ManufacturerKey, "'", "''") & "'")
                    ManufacturerName = MRs.Fields(0).Value
                Catch ex As Exception
                    ManufacturerName = ""
                Finally
                    If MRs IsNot Nothing Then MRs.Close()
                End Try
                SymbolLabel = Rs.Fields("SymbolLabel").Value
                LineStyle = Rs.Fields("LineStyle").Value
                LineThickness = Rs.Fields("LineThickness").Value
                Color = convStringToMediaColor(Rs.Fields("Color").Value)
                ListPrice = Rs.Fields("ListPrice").Value
                DiscountRate = Rs.Fields("DiscountRate").Value
                LaborRate = Rs.Fields("LaborRate").Value
                EquipmentCode = Rs.Fields("EquipmentCode").Value
                PartNumber = Rs.Fields("PartNumber").Value
                SupplierCode = Rs.Fields("SupplierCode").Value
                TiedAssembly = Rs.Fields("TiedAssembly").Value
            Catch
                Rs.Close()
                Throw
            End Try
            Rs.Close()
            Return True
        Else
            Rs.Close()
            Return False
        End If

    End Function

    Public Sub SaveRecord()

        Dim SQL As String
        Dim Rs As ADODB.Recordset = New ADODB.RecordsetClass

        SQL = "SELECT * FROM LinearDrains WHERE Key = '" & Replace(Key, "'", "''") & "'"

        Rs.Open(SQL, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' Edits only an existing row; Key, Description, ManufacturerKey and SymbolLabel are not
        ' written back, and no row is added when the key is missing.
        If Not Rs.EOF And Not Rs.BOF Then
            Rs.Fields("LineStyle").Value = LineStyle
            Rs.Fields("LineThickness").Value = LineThickness
            Rs.Fields("Color").Value = convColorToString(Color)
            Rs.Fields("ListPrice").Value = ListPrice
            Rs.Fields("DiscountRate").Value = DiscountRate
            Rs.Fields("LaborRate").Value = LaborRate
            Rs.Fields("EquipmentCode").Value = EquipmentCode
            Rs.Fields("PartNumber").Value = PartNumber
            Rs.Fields("SupplierCode").Value = SupplierCode
            Rs.Fields("TiedAssembly").Value = TiedAssembly
            Rs.Update()
        End If

        Rs.Close()

    End Sub

    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)

        ' The type tag comes first, then the fields in the exact order Load reads them; ListPrice,
        ' DiscountRate, LaborRate, TiedAssembly and SymbolLabel are not stored.
        bw.Write("CsLinearDrain")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        bw.Write(LineStyle)
        bw.Write(LineThickness)
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)


    End Sub

    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)

        ' No field depends on rev, so every revision has the same layout.
        Key = br.ReadString
        Description = br.ReadString
        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        ' LineStyle was written from its enum value and is read back as Int32.
        LineStyle = br.ReadInt32
        LineThickness = br.ReadDouble
        ' An opaque colour is rebuilt from the three stored bytes, read in R, G, B order.
        Color = Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString

    End Sub

    ''' <summary>
    ''' Detached copy: ParentEntity and SymbolLabel are not copied, so the clone is on no layer and
    ''' shows no visual until a parent is assigned.
    ''' </summary>
    Public Function Clone() As CsLinearDrain

        Dim LD As CsLinearDrain = New CsLinearDrain

        LD.Key = Key
        LD.ManufacturerName = ManufacturerName
        LD.ManufacturerKey = ManufacturerKey
        LD.Description = Description
        LD.LineStyle = LineStyle
        LD.LineThickness = LineThickness
        LD.Color = Color
        LD.ListPrice = ListPrice
        LD.DiscountRate = DiscountRate
        LD.LaborRate = LaborRate
        LD.EquipmentCode = EquipmentCode
        LD.PartNumber = PartNumber
        LD.SupplierCode = SupplierCode
        LD.TiedAssembly = TiedAssembly
        LD.ReportQuantity = ReportQuantity
        LD.ReportKey = ReportKey
        LD.LegendColor = LegendColor
        LD.LegendLineStyle = LegendLineStyle
        LD.LegendLineThickness = LegendLineThickness
        LD.LegendLineScale = LegendLineScale

        Return LD

    End Function


    ''' <summary>
    ''' Drains draw nothing through the DrawingContext path.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)

    End Sub

    ''' <summary>
    ''' Drains draw nothing when printing through GDI+.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
End Class
