''' <summary>
''' Holds a meter's catalog and cost data together with its flow/loss curve. This data is loaded
''' from and saved to the Meters and MeterPerformance tables through the shared modMain.iConn
''' connection. LoadRecord fills the object from a key, SaveRecord writes cost and code fields back
''' to an existing row, and Clone makes an independent copy. Keys are placed into the SQL text with
''' any single quotes doubled.
''' </summary>
Public Class CsMeter
    Public Key As String = ""
    Public Description As String = ""
    Public Performance As New CsFlowLossPerformance
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""

    ''' <summary>
    ''' The performance points are copied into new CsFlowLoss objects, so editing the clone's curve
    ''' leaves this meter's curve unchanged.
    ''' </summary>
    Public Function Clone() As CsMeter
        'Clone the present CsMeter object to a new object and return the cloned object
        Dim tNew As New CsMeter
        tNew.Key = Me.Key
        tNew.Description = Me.Description
        tNew.ListPrice = Me.ListPrice
        tNew.DiscountRate = Me.DiscountRate
        tNew.LaborRate = Me.LaborRate
        tNew.EquipmentCode = Me.EquipmentCode
        tNew.PartNumber = Me.PartNumber
        tNew.SupplierCode = Me.SupplierCode
        tNew.TiedAssembly = Me.TiedAssembly

        Dim tPerfMod As CsFlowLoss
        For Each tPerf As CsFlowLoss In Me.Performance
            tPerfMod = New CsFlowLoss
            tPerfMod.Key = tPerf.Key
            tPerfMod.Flow = tPerf.Flow
            tPerfMod.Loss = tPerf.Loss
            tNew.Performance.Add(tPerfMod)
        Next

        Return tNew
    End Function

#Region "Database"
    Public Function LoadRecord(ByVal MeterKey As String) As Boolean
        Dim rs As New ADODB.Recordset
        Dim iSQL As String = "SELECT * FROM Meters WHERE Key = '" & Replace(MeterKey, "'", "''") & "'"
        rs.Open(iSQL, modMain.iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' EOF and BOF both false means at least one row matched; otherwise nothing on the object
        ' is changed and False is returned.
        If (rs.EOF = False And rs.BOF = False) Then
            ' Key is taken from the argument, not read from the row.
            Me.Key = MeterKey
            Try
                Me.Description = rs.Fields("Description").Value
                Me.TiedAssembly = rs.Fields("TiedAssembly").Value
                Me.ListPrice = rs.Fields("ListPrice").Value
                Me.DiscountRate = rs.Fields("DiscountRate").Value
                Me.LaborRate = rs.Fields("LaborRate").Value
                Me.EquipmentCode = rs.Fields("EquipmentCode").Value
                Me.PartNumber = rs.Fields("PartNumber").Value
                Me.SupplierCode = rs.Fields("SupplierCode").Value
            Catch
                rs.Close()
                Throw
            End Try

            'Get the performance
            Dim rsD As New ADODB.Recordset
            Dim tPerf As CsFlowLoss
            ' Points come back sorted by ascending flow and are appended to whatever Performance
            ' already holds.
            iSQL = "SELECT * FROM MeterPerformance WHERE MeterKey = '" & Replace(MeterKey, "'", "''") & "' ORDER BY Flow ASC"
            rsD.Open(iSQL, modMain.iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            While rsD.EOF = False
                tPerf = New CsFlowLoss
                tPerf.Key = rsD.Fields("Key").Value
                tPerf.Flow = rsD.Fields("Flow").Value
                tPerf.Loss = rsD.Fields("Loss").Value
                Me.Performance.Add(tPerf)
                rsD.MoveNext()
            End While
            rsD.Close()
            rs.Close()

            Return True
        Else
            rs.Close()
            Return False
        End If
    End Function

    Public Sub SaveRecord()
        Dim rs As New ADODB.Recordset
        Dim iSQL As String
        iSQL = "SELECT * FROM Meters WHERE Key = '" & Replace(Me.Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking is opened so that the matched row can be edited
        ' and written back with Update.
        rs.Open(iSQL, modMain.iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only an existing row is updated; if no row has this key, nothing is written. Description
        ' and the performance points are not saved here.
        If (rs.EOF = False And rs.BOF = False) Then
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

End Class
