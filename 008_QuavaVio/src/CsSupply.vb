' Holds one supply line read from the TiedAssemblySupplies table, with Type choosing which of four
' database connections LoadRecord queries. quantity is not read from that table; CsTiedAssembly
' sets it from its assignment row after a successful load.
Option Explicit On
Imports ADODB

Public Class CsSupply
    Public key As String
    Public description As String
    Public quantity As Single
    Public listPrice As Single
    Public discountRate As Double
    Public laborRate As Single
    Public equipmentCode As String
    Public partNumber As String
    Public supplierCode As String
    ''' <summary>
    ''' Must be set before LoadRecord, since it picks the connection; the default reads through
    ''' iConn.
    ''' </summary>
    Public [Type] As CsAccessoryType = CsAccessoryType.Irrigation
    ''' <summary>
    ''' Returns True and copies the row's fields when the key matches a record, or False when none
    ''' does. Single quotes in the key are doubled so it stays inside the SQL string literal. If
    ''' reading a field fails, the recordset is closed before the error is rethrown.
    ''' </summary>
    Public Function LoadRecord(RecordKey As String) As Boolean
        Dim sSQL As String
        Dim rsSupply As New ADODB.Recordset
        sSQL = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & Replace(RecordKey, "'", "''") & "'"
        Select Case [Type]
            Case CsAccessoryType.Irrigation
                rsSupply.Open(sSQL, iConn)
            Case CsAccessoryType.Landscape
                rsSupply.Open(sSQL, lConn)
            Case CsAccessoryType.Lighting
                rsSupply.Open(sSQL, liConn)
            Case CsAccessoryType.Drainage
                rsSupply.Open(sSQL, dConn)
        End Select
        If rsSupply.EOF = False And rsSupply.BOF = False Then
            Try
                key = rsSupply.Fields("Key").Value
                description = rsSupply.Fields("Description").Value
                listPrice = rsSupply.Fields("ListPrice").Value
                discountRate = rsSupply.Fields("DiscountRate").Value
                laborRate = rsSupply.Fields("LaborRate").Value
                equipmentCode = rsSupply.Fields("EquipmentCode").Value
                partNumber = rsSupply.Fields("PartNumber").Value
                supplierCode = rsSupply.Fields("SupplierCode").Value
            Catch
                rsSupply.Close()
                Throw
            End Try
            rsSupply.Close()

            Return True
        Else
            rsSupply.Close()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies every field, quantity and Type included, into a new instance.
    ''' </summary>
    Public Function Clone() As CsSupply
        Clone = New CsSupply
        Clone.key = Me.key
        Clone.quantity = Me.quantity
        Clone.description = Me.description
        Clone.listPrice = Me.listPrice
        Clone.discountRate = Me.discountRate
        Clone.laborRate = Me.laborRate
        Clone.equipmentCode = Me.equipmentCode
        Clone.partNumber = Me.partNumber
        Clone.supplierCode = Me.supplierCode
        Clone.[Type] = Me.[Type]
    End Function
End Class
