' Holds a backflow device's catalog data and flow/loss curve. LoadRecord fills it from the device,
' manufacturer and performance tables through ADODB, and SaveRecord writes the editable fields
' back to the existing row. Save and Load carry the object through a binary stream and must stay
' in step field for field, with Load skipping fields that older revisions lack. The
' SymbolReference setter moves the object's visual onto a drawing symbol, and Clone copies the
' data with a separate performance list.
Imports ADODB
Imports System.Windows.Media

Public Class CsBackflow
    Inherits CsDataObject

    Public ManufacturerName As String
    Public ManufacturerKey As String
    Public Symbol As String
    Public InletSize As Integer
    Public InletType As Integer
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""
    ''' <summary>
    ''' Flow/loss points; LoadRecord and Load only append to it, so running either twice on one
    ''' instance leaves each point in the list twice.
    ''' </summary>
    Public Performance As New CsFlowLossPerformance
    ''' <summary>
    ''' Elevation, Flow, ActualPressure and PressureLoss are not read from the database or the
    ''' stream; Clone copies the last three but not Elevation.
    ''' </summary>
    Public Elevation As Double = 0
    Public Flow As Double
    Public ActualPressure As Double
    Public PressureLoss As Double
    Private pSymRef As CsSymbolReference

    Public Sub New()
        ' Mirrors the visual vertically about the origin, so a point drawn at (2, 3) shows at (2,
        ' -3).
        DataVisual.Transform = New System.Windows.Media.ScaleTransform(1, -1, 0, 0)
    End Sub

    Public Property SymbolReference As CsSymbolReference
        Get
            Return pSymRef
        End Get
        Set(ByVal Value As CsSymbolReference)
            ' The old reference is kept so the visual can leave the previous symbol first, since a
            ' WPF visual accepts only one parent. Assigning Nothing detaches it; the Add that
            ' follows then fails, that exception is swallowed, and pSymRef stays Nothing.
            Dim oldSymRef As CsSymbolReference = pSymRef
            pSymRef = Value
            Try
                If oldSymRef IsNot Nothing Then oldSymRef.EntityVisual.Children.Remove(DataVisual)
                pSymRef.EntityVisual.Children.Add(DataVisual)
            Catch ex As System.Exception

            End Try
        End Set
    End Property

    Public ReadOnly Property Point As System.Windows.Point
        Get
            ' Throws if no symbol reference has been assigned.
            Return SymbolReference.InsertionPoint
        End Get
    End Property

    Public Function LoadRecord(ValveKey As String) As Boolean
        Dim SQL As String
        Dim rst As New ADODB.Recordset
        Dim ManufacturerSQL As String
        Dim rstManufacturer As New ADODB.Recordset
        Dim PerformanceSQL As String
        Dim rstPerformance As New ADODB.Recordset
        Dim PerfRecord As CsFlowLoss

        ' Doubling quotes keeps the key inside the literal, so A'B is sent as 'A''B'.
        SQL = "SELECT * FROM Backflows WHERE Key = '" & Replace(ValveKey, "'", "''") & "'"
        rst.Open(SQL, modMain.iConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' Both flags False means the query returned at least one row.
        If rst.EOF = False And rst.BOF = False Then
            ManufacturerSQL = "SELECT Key, Name FROM BackflowManufacturers " &
                              "WHERE Key = '" & rst.Fields("ManufacturerKey").Value & "'"
            rstManufacturer.Open(ManufacturerSQL, modMain.iConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            ' A device whose manufacturer row is missing is reported as not found, and the
            ' function returns False.
            If rstManufacturer.EOF = False And rstManufacturer.BOF = False Then
                ' Any failure reading fields closes the device and manufacturer recordsets, then
                ' rethrows to the caller.
                Try
                    Key = rst.Fields("Key").Value
                    Description = rst.Fields("Description").Value
                    ManufacturerName = rstManufacturer.Fields("Name").Value
                    ManufacturerKey = rst.Fields("ManufacturerKey").Value

                    ' Sorting by flow puts the curve points into Performance in increasing flow
                    ' order.
                    PerformanceSQL = "SELECT * FROM BackflowPerformance WHERE BackflowKey = '" & Replace(ValveKey, "'", "''") & "' ORDER BY Flow ASC"
                    rstPerformance.Open(PerformanceSQL, modMain.iConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

                    Do Until rstPerformance.EOF = True
                        PerfRecord = New CsFlowLoss
                        PerfRecord.Key = rstPerformance.Fields("Key").Value
                        PerfRecord.Flow = rstPerformance.Fields("Flow").Value
                        PerfRecord.Loss = rstPerformance.Fields("Loss").Value
                        Performance.Add(PerfRecord)
                        rstPerformance.MoveNext()
                    Loop

                    rstPerformance.Close()

                    Symbol = rst.Fields("Symbol").Value
                    ' Color is stored as text; SaveRecord writes it back with convColorToString.
                    Color = convStringToMediaColor(rst.Fields("Color").Value)
                    InletSize = rst.Fields("InletSize").Value
                    InletType = rst.Fields("InletType").Value
                    ListPrice = rst.Fields("ListPrice").Value
                    DiscountRate = rst.Fields("DiscountRate").Value
                    LaborRate = rst.Fields("LaborRate").Value
                    EquipmentCode = rst.Fields("EquipmentCode").Value
                    PartNumber = rst.Fields("PartNumber").Value
                    SupplierCode = rst.Fields("SupplierCode").Value
                    TiedAssembly = rst.Fields("TiedAssembly").Value
                Catch
                    rstManufacturer.Close()
                    rst.Close()
                    Throw
                End Try

                rstManufacturer.Close()
                rst.Close()
                Return True
            Else
                rstManufacturer.Close()
                rst.Close()
                Return False
            End If
        Else
            rst.Close()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only changes an existing row: if no row matches Key, nothing is written and no error is
    ''' raised. Key, Description, manufacturer and performance points are never written here.
    ''' </summary>
    Public Sub SaveRecord()
        Dim SQL As String
        Dim rst As New ADODB.Recordset

        SQL = "SELECT * FROM Backflows WHERE Key = '" & Replace(Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking lets the row be edited and then committed by
        ' Update.
        rst.Open(SQL, modMain.iConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        If rst.EOF = False And rst.BOF = False Then
            rst.Fields("Symbol").Value = Symbol
            rst.Fields("Color").Value = convColorToString(Color)
            rst.Fields("InletSize").Value = InletSize
            rst.Fields("InletType").Value = InletType
            rst.Fields("ListPrice").Value = ListPrice
            rst.Fields("DiscountRate").Value = DiscountRate
            rst.Fields("LaborRate").Value = LaborRate
            rst.Fields("EquipmentCode").Value = EquipmentCode
            rst.Fields("PartNumber").Value = PartNumber
            rst.Fields("SupplierCode").Value = SupplierCode
            rst.Fields("TiedAssembly").Value = TiedAssembly
            rst.Update()
        End If

        rst.Close()
    End Sub

    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)

    End Sub

    ''' <summary>
    ''' The type tag is written first, but Load begins at Key, so the tag has to be read before Load
    ''' is called.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsBackflow")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(SymbolLabel)
        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        bw.Write(Symbol)
        ' Only red, green and blue bytes are stored; Load rebuilds the color with FromRgb, so
        ' alpha comes back as 255.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(InletSize)
        bw.Write(InletType)
        ' ListPrice, DiscountRate, LaborRate and TiedAssembly are not stored in the stream.
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)

        ' The count tells Load how many key/flow/loss groups follow.
        bw.Write(Performance.Count)
        For Each item In Performance
            bw.Write(item.Key)
            bw.Write(item.Flow)
            bw.Write(item.Loss)
        Next
    End Sub

    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Dim PerformanceItem As CsFlowLoss
        Dim PerformanceCount As Integer

        Key = br.ReadString
        Description = br.ReadString
        ' Revision gates must match the order Save writes. A file at revision 30 has the three
        ' codes but no label, and a file at 20 has neither, so the codes keep their empty-string
        ' defaults.
        If rev > 41 Then SymbolLabel = br.ReadString
        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        Symbol = br.ReadString
        ' Arguments are evaluated left to right, so the bytes are read in the same R, G, B order
        ' that Save wrote them.
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        InletSize = br.ReadInt32
        InletType = br.ReadInt32
        If rev > 26 Then
            EquipmentCode = br.ReadString
            PartNumber = br.ReadString
            SupplierCode = br.ReadString
        End If

        PerformanceCount = br.ReadInt32
        ' A stored count of zero skips the loop and adds no points.
        For PerformanceLoop = 1 To PerformanceCount
            PerformanceItem = New CsFlowLoss
            PerformanceItem.Key = br.ReadString
            PerformanceItem.Flow = br.ReadDouble
            PerformanceItem.Loss = br.ReadDouble
            Performance.Add(PerformanceItem)
        Next
    End Sub

    ''' <summary>
    ''' New CsFlowLoss objects are built so that changing the clone's curve leaves the original
    ''' alone. SymbolReference, SymbolLabel and Elevation are not copied. The new instance's
    ''' constructor gives it its own mirrored visual.
    ''' </summary>
    Friend Function Clone() As CsBackflow
        Dim RetVal As New CsBackflow

        RetVal.Key = Key
        RetVal.Description = Description
        RetVal.ManufacturerName = ManufacturerName
        RetVal.ManufacturerKey = ManufacturerKey
        RetVal.Symbol = Symbol
        RetVal.Color = Color
        RetVal.InletSize = InletSize
        RetVal.InletType = InletType
        RetVal.ListPrice = ListPrice
        RetVal.DiscountRate = DiscountRate
        RetVal.LaborRate = LaborRate
        RetVal.EquipmentCode = EquipmentCode
        RetVal.PartNumber = PartNumber
        RetVal.SupplierCode = SupplierCode
        RetVal.TiedAssembly = TiedAssembly

        For Each item In Performance
            Dim NewFlowLoss As New CsFlowLoss
            NewFlowLoss.Key = item.Key
            NewFlowLoss.Flow = item.Flow
            NewFlowLoss.Loss = item.Loss
            RetVal.Performance.Add(NewFlowLoss)
        Next

        RetVal.Flow = Flow
        RetVal.ActualPressure = ActualPressure
        RetVal.PressureLoss = PressureLoss
        RetVal.ReportQuantity = ReportQuantity
        RetVal.ReportKey = ReportKey
        RetVal.LegendColor = LegendColor
        RetVal.LegendLineStyle = LegendLineStyle
        RetVal.LegendLineThickness = LegendLineThickness
        RetVal.LegendLineScale = LegendLineScale

        Return RetVal
    End Function

    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
End Class
