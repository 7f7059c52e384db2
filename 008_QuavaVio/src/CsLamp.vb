' Moves one lamp's catalogue data between the Lamps table, through ADODB recordsets, and a binary
' stream. LoadRecord fills the fields from the row matching a key, and SaveRecord writes them back
' to the row matching Key. The binary Save and Load pair handles only some of the fields, and both
' must keep the same field order. Clone copies the catalogue fields.
Imports ADODB

Public Class CsLamp

#Region " Public Properties "


    Public Key As String = ""
    Public Description As String = ""
    Public Wattage As Double
    Public Voltage As Integer
    Public Included As Boolean
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""

    ' TEMPS
    Public ReportQuantity As Double
    Public ReportKey As String = ""

#End Region

#Region " Methods "


    Public Function LoadRecord(ByVal LampKey As String) As Boolean

        ' PURPOSE:      LOAD LAMP RECORD FROM LAMP TABLE
        Dim rs As New Recordset
        Dim sSQL As String

        ' Single quotes in the key are doubled so the SQL literal stays closed; for example,
        ' O'Neil becomes 'O''Neil'.
        sSQL = "SELECT * FROM Lamps WHERE Key = '" & Replace(LampKey, "'", "''") & "'"

        rs.Open(sSQL, liConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' An empty result returns False and leaves every field unchanged. Included is not read
        ' from the table, so it keeps its current value.
        If Not rs.EOF And Not rs.BOF Then
            Key = rs.Fields("Key").Value
            Description = rs.Fields("Description").Value
            Wattage = rs.Fields("Wattage").Value
            Voltage = rs.Fields("Voltage").Value
            ListPrice = rs.Fields("ListPrice").Value
            DiscountRate = rs.Fields("DiscountRate").Value
            LaborRate = rs.Fields("LaborRate").Value
            EquipmentCode = rs.Fields("EquipmentCode").Value
            PartNumber = rs.Fields("PartNumber").Value
            SupplierCode = rs.Fields("SupplierCode").Value
            rs.Close()
            Return True
        Else
            rs.Close()
            Return False
        End If

    End Function

    Public Sub SaveRecord()

        ' PURPOSE:          SAVE LAMP TO THE LAMP TABLE

        Dim rs As New Recordset
        Dim sSQL As String

        sSQL = "SELECT * FROM Lamps WHERE Key = '" & Replace(Key, "'", "''") & "'"

        ' The keyset cursor and optimistic lock let the matched row be edited in place, and
        ' rs.Update commits the change.
        rs.Open(sSQL, iConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        ' Only an existing row is changed: if no row matches Key, nothing is inserted and nothing
        ' is reported.
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("Description").Value = Description
            rs.Fields("Wattage").Value = Wattage
            rs.Fields("Voltage").Value = Voltage
            rs.Fields("ListPrice").Value = ListPrice
            rs.Fields("DiscountRate").Value = DiscountRate
            rs.Fields("LaborRate").Value = LaborRate
            rs.Fields("EquipmentCode").Value = EquipmentCode
            rs.Fields("PartNumber").Value = PartNumber
            rs.Fields("SupplierCode").Value = SupplierCode
            rs.Update()
        End If

        rs.Close()

    End Sub

    Friend Sub Save(ByRef bw As IO.BinaryWriter)

        ' ListPrice, DiscountRate and LaborRate are not written, so Load never restores them.
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(Wattage)
        bw.Write(Voltage)
        bw.Write(Included)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)

    End Sub

    Friend Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)

        Key = br.ReadString
        Description = br.ReadString
        ' From rev 70 on, wattage is read as a Double; older streams hold an Int32, which is
        ' widened (60 becomes 60.0). Save always writes a Double.
        If rev >= 70 Then
            Wattage = br.ReadDouble
        Else
            Wattage = br.ReadInt32
        End If
        Voltage = br.ReadInt32
        Included = br.ReadBoolean
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString

    End Sub

    Public Function Clone() As CsLamp

        ' ReportQuantity and ReportKey are not copied, so they keep their defaults in the new
        ' lamp.
        Clone = New CsLamp
        Clone.Key = Key
        Clone.Description = Description
        Clone.Wattage = Wattage
        Clone.Voltage = Voltage
        Clone.Included = Included
        Clone.ListPrice = ListPrice
        Clone.DiscountRate = DiscountRate
        Clone.LaborRate = LaborRate
        Clone.EquipmentCode = EquipmentCode
        Clone.PartNumber = PartNumber
        Clone.SupplierCode = SupplierCode

    End Function


#End Region

End Class
