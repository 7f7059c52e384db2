''' <summary>
''' A filter part: catalogue data, pricing and a flow-loss curve from the parts database, plus the
''' placed symbol and hydraulic results for one instance on the drawing.
''' </summary>
Public Class CsFilter
    Inherits CsDataObject

#Region "Properties"
    ''' <summary>
    ''' Gets or Sets the manufacturer's name
    ''' </summary>
    Public ManufacturerName As String = ""
    ''' <summary>
    ''' Gets or Sets the manufacturer's key
    ''' </summary>
    Public ManufacturerKey As String = ""
    ''' <summary>
    ''' Gets or Sets the symbol string
    ''' </summary>
    Public Symbol As String
    ''' <summary>
    ''' Gets or Sets the inlet size (in inches*100)
    ''' </summary>
    Public InletSize As Integer
    ''' <summary>
    ''' Gets or Sets the inlet type
    ''' </summary>
    Public InletType As Integer
    ''' <summary>
    ''' Gets or Sets the list price
    ''' </summary>
    Public ListPrice As Double
    ''' <summary>
    ''' Gets or Sets the discount rate
    ''' </summary>
    Public DiscountRate As Double
    ''' <summary>
    ''' Gets or Sets the labor rate
    ''' </summary>
    Public LaborRate As Double
    ''' <summary>
    ''' Gets or Sets the equipment code
    ''' </summary>
    Public EquipmentCode As String = ""
    ''' <summary>
    ''' Gets or Sets the part number
    ''' </summary>
    Public PartNumber As String = ""
    ''' <summary>
    ''' Gets or Sets the supplier code
    ''' </summary>
    Public SupplierCode As String = ""
    ''' <summary>
    ''' Gets or Sets the assembly name to which the object is tied
    ''' </summary>
    Public TiedAssembly As String = ""
    ''' <summary>
    ''' Gets or Sets the CsFlowLossPerformance (collection of CsFlowLoss objects)
    ''' </summary>
    ''' <remarks>This defines the filter's performance at given flows. This is required for calculating the pressure losses</remarks>
    Public Performance As New CsFlowLossPerformance
    ''' <summary>
    ''' Gets or Sets the elevation of the filter. This is required for calculating the real pressure.
    ''' </summary>
    Public Elevation As Double = 0
    Private pSymRef As CsSymbolReference
    Public Property SymbolReference() As CsSymbolReference
        Get
            Return Me.pSymRef
        End Get
        Set(ByVal Value As CsSymbolReference)
            If Me.pSymRef IsNot Nothing Then Me.pSymRef.EntityVisual.Children.Remove(Me.DataVisual)
            Me.pSymRef = Value
            ' Attaching DataVisual to the new symbol's visual can throw, for example when Value is
            ' Nothing or DataVisual already has a parent. Any such failure is ignored, and the
            ' reference is still stored.
            Try
                Me.pSymRef.EntityVisual.Children.Add(Me.DataVisual)
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets or Sets the ZoneID
    ''' </summary>
    Public ZoneID As Integer
    ''' <summary>
    ''' Gets or Sets the current flow value
    ''' </summary>
    Public Flow As Double
    ''' <summary>
    ''' Gets or Sets the actual pressure
    ''' </summary>
    Public ActualPressure As Double
    ''' <summary>
    ''' Gets or Sets the pressure loss (in psi)
    ''' </summary>
    Public PressureLoss As Double
    ''' <summary>
    ''' Requires SymbolReference to be set; otherwise reading Point throws.
    ''' </summary>
    Public ReadOnly Property Point() As Windows.Point
        Get
            Return Me.SymbolReference.InsertionPoint
        End Get
    End Property
#End Region

#Region "Methods"

    Public Sub New()
        ' Mirrors DataVisual vertically about the origin (y becomes -y), so anything drawn into it
        ' is flipped relative to the visual it is attached to.
        Me.DataVisual.Transform = New System.Windows.Media.ScaleTransform(1, -1, 0, 0)
    End Sub

#Region "Database"
    ''' <summary>
    ''' Returns True only when both the filter row and its manufacturer row exist; on False no field
    ''' is changed. Curve points are appended to Performance in ascending flow order.
    ''' </summary>
    Public Function LoadRecord(ByVal FilterKey As String) As Boolean
        Dim iSQL As String

        Dim rsF As New ADODB.Recordset
        ' Doubling single quotes keeps the key inside the SQL literal, so ab'c is sent as 'ab''c'.
        iSQL = "SELECT * FROM Filters WHERE Key = '" & Replace(FilterKey, "'", "''") & "'"
        rsF.Open(iSQL, modMain.iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If (rsF.EOF = False And rsF.BOF = False) Then
            'We have a record returned, so load it
            Dim rsM As New ADODB.Recordset
            ' Appending "" turns a Null ManufacturerKey into an empty string before Replace.
            Dim iSQL2 As String = "SELECT Key, Name FROM FilterManufacturers WHERE Key = '" & Replace(rsF.Fields("ManufacturerKey").Value & "", "'", "''") & "'"
            rsM.Open(iSQL2, modMain.iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            ' A filter whose manufacturer row is missing is treated as not found.
            If (rsM.EOF = False And rsM.BOF = False) Then
                Me.Key = rsF.Fields("Key").Value
                Me.Description = rsF.Fields("Description").Value
                Me.ManufacturerName = rsM.Fields("Name").Value
                Me.ManufacturerKey = rsF.Fields("ManufacturerKey").Value

                'Get the performance
                Dim rsP As New ADODB.Recordset
                Dim tPerf As CsFlowLoss
                ' The curve is queried by the requested key, and ORDER BY keeps the points sorted
                ' by flow.
                iSQL = "SELECT * FROM FilterPerformance WHERE FilterKey = '" & Replace(FilterKey, "'", "''") & "' ORDER BY Flow ASC"
                rsP.Open(iSQL, modMain.iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                While rsP.EOF = False
                    tPerf = New CsFlowLoss
                    tPerf.Key = rsP.Fields("Key").Value
                    tPerf.Flow = rsP.Fields("Flow").Value
                    tPerf.Loss = rsP.Fields("Loss").Value
                    Me.Performance.Add(tPerf)
                    rsP.MoveNext()
                End While
                rsP.Close()

                Me.Symbol = rsF.Fields("Symbol").Value
                Me.Color = modConversions.convStringToMediaColor(rsF.Fields("Color").Value)

                Me.InletSize = rsF.Fields("InletSize").Value
                Me.InletType = rsF.Fields("InletType").Value
                Me.ListPrice = rsF.Fields("ListPrice").Value
                Me.DiscountRate = rsF.Fields("DiscountRate").Value
                Me.LaborRate = rsF.Fields("LaborRate").Value

                Me.EquipmentCode = rsF.Fields("EquipmentCode").Value
                Me.PartNumber = rsF.Fields("PartNumber").Value
                Me.SupplierCode = rsF.Fields("SupplierCode").Value
                Me.TiedAssembly = rsF.Fields("TiedAssembly").Value

                rsM.Close()
                rsF.Close()
                Return True
            Else
                rsM.Close()
                rsF.Close()
                Return False
            End If
        Else
            rsF.Close()
            Return False
        End If

    End Function
    ''' <summary>
    ''' Updates only an existing row with this Key; when none exists, nothing is written. Key,
    ''' description, manufacturer and performance are left as stored.
    ''' </summary>
    Public Sub SaveRecord()
        'Save the details for a filter
        Dim rs As New ADODB.Recordset
        Dim iSQL As String
        iSQL = "SELECT * FROM Filters WHERE Key = '" & Replace(Me.Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking gives an updatable recordset; the forward-only,
        ' read-only mode used for loading would not accept Update.
        rs.Open(iSQL, modMain.iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If (rs.EOF = False And rs.BOF = False) Then
            rs.Fields("Symbol").Value = Me.Symbol
            rs.Fields("Color").Value = modConversions.convColorToString(Me.Color)
            rs.Fields("InletSize").Value = Me.InletSize
            rs.Fields("InletType").Value = Me.InletType
            rs.Fields("ListPrice").Value = Me.ListPrice
            rs.Fields("DiscountRate").Value = Me.DiscountRate
            rs.Fields("LaborRate").Value = Me.LaborRate
            rs.Fields("EquipmentCode").Value = Me.EquipmentCode
            rs.Fields("PartNumber").Value = Me.PartNumber
            rs.Fields("SupplierCode").Value = Me.SupplierCode
            rs.Fields("TiedAssembly").Value = Me.TiedAssembly
            rs.Update()
        End If
        rs.Close()
    End Sub
#End Region

    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)

    End Sub

    ''' <summary>
    ''' Save the entity to file
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' The type tag comes first, and Load starts at Key, so the reader must consume this tag
        ' before calling Load. Every write below must keep the same order and type as the matching
        ' read in Load.
        bw.Write("CsFilter")
        bw.Write(Me.Key)
        bw.Write(Me.Description)

        ' This is written unconditionally, so files from this Save must be read with rev greater
        ' than 41.
        bw.Write(Me.SymbolLabel)

        bw.Write(Me.ManufacturerName)
        bw.Write(Me.ManufacturerKey)
        bw.Write(Me.Symbol)
        ' Only RGB is stored; Load rebuilds the color fully opaque.
        bw.Write(Me.Color.R)
        bw.Write(Me.Color.G)
        bw.Write(Me.Color.B)
        bw.Write(Me.InletSize)
        bw.Write(Me.InletType)
        bw.Write(Me.EquipmentCode)
        bw.Write(Me.PartNumber)
        bw.Write(Me.SupplierCode)

        ' The count precedes the points so Load knows how many key, flow and loss triples to read.
        bw.Write(Me.Performance.Count)
        For Each tVal As CsFlowLoss In Me.Performance
            bw.Write(tVal.Key)
            bw.Write(tVal.Flow)
            bw.Write(tVal.Loss)
        Next
    End Sub
    ''' <summary>
    ''' Load the entity from file
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Dim iVal As CsFlowLoss
        Me.Key = br.ReadString
        Me.Description = br.ReadString
        ' Files of revision 41 or below have no SymbolLabel string, and reading one there would
        ' shift every later field.
        If rev > 41 Then
            Me.SymbolLabel = br.ReadString
        End If
        Me.ManufacturerName = br.ReadString
        Me.ManufacturerKey = br.ReadString
        Me.Symbol = br.ReadString
        ' Arguments are evaluated left to right, so the bytes come back as R, G, B in write order.
        Me.Color = System.Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        Me.InletSize = br.ReadInt32
        Me.InletType = br.ReadInt32
        Me.EquipmentCode = br.ReadString
        Me.PartNumber = br.ReadString
        Me.SupplierCode = br.ReadString

        Dim tPerformanceCount As Integer = br.ReadInt32
        For tCount = 1 To tPerformanceCount
            iVal = New CsFlowLoss
            iVal.Key = br.ReadString
            iVal.Flow = br.ReadDouble
            iVal.Loss = br.ReadDouble
            ' Points are appended to the existing Performance list in file order.
            Me.Performance.Add(iVal)
        Next
    End Sub

    ''' <summary>
    ''' Clones the present CsFilter object to a new object and returns the cloned object.
    ''' </summary>
    Friend Function Clone() As CsFilter
        ' Performance points are copied into new CsFlowLoss objects, so edits to one curve do not
        ' affect the other. SymbolReference, SymbolLabel, ZoneID, Elevation, Flow and the pressure
        ' results are not copied and keep their defaults.
        Dim tF As New CsFilter
        tF.Key = Me.Key
        tF.Description = Me.Description
        tF.ManufacturerName = Me.ManufacturerName
        tF.ManufacturerKey = Me.ManufacturerKey
        tF.Symbol = Me.Symbol
        tF.Color = Me.Color
        tF.InletSize = Me.InletSize
        tF.InletType = Me.InletType

        tF.ListPrice = Me.ListPrice
        tF.DiscountRate = Me.DiscountRate
        tF.LaborRate = Me.LaborRate

        tF.EquipmentCode = Me.EquipmentCode
        tF.PartNumber = Me.PartNumber
        tF.SupplierCode = Me.SupplierCode
        tF.TiedAssembly = Me.TiedAssembly

        Dim tPerfMod As CsFlowLoss
        For Each tPerf As CsFlowLoss In Me.Performance
            tPerfMod = New CsFlowLoss
            tPerfMod.Key = tPerf.Key
            tPerfMod.Flow = tPerf.Flow
            tPerfMod.Loss = tPerf.Loss
            tF.Performance.Add(tPerfMod)
        Next

        tF.ReportQuantity = Me.ReportQuantity
        tF.ReportKey = Me.ReportKey

        tF.LegendColor = Me.LegendColor
        tF.LegendLineStyle = Me.LegendLineStyle
        tF.LegendLineThickness = Me.LegendLineThickness
        tF.LegendLineScale = Me.LegendLineScale

        Return tF

    End Function

#Region "Printing"
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
#End Region

#End Region

End Class
