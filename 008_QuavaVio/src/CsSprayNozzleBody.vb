' Holds one spray nozzle body row from the SprayNozzleBodies table and moves it to and from the
' database through ADO on the shared connection iConn. LoadRecord fills the fields by key, and
' SaveRecord writes them back to the row whose key matches Key. Clone copies the object including
' the report fields, which neither database method touches.
Imports ADODB
Public Class CsSprayNozzleBody
    Public Key As String = ""
    Public ManufacturerKey As String = ""
    Public Description As String = ""
    Public TiedAssembly As String = ""
    Public InletSize As Integer
    Public InletType As Integer
    Public BodyType As Integer
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""

    ''' <summary>
    ''' These are not part of the table row: LoadRecord and SaveRecord skip them, and only Clone
    ''' carries them over.
    ''' </summary>
    Public ReportQuantity As Double
    Public ReportKey As String

    ''' <summary>
    ''' Returns False when no row has the key, leaving the fields unchanged; single quotes in the
    ''' key are doubled so it stays one SQL literal. If reading any field fails, the recordset is
    ''' closed and the exception rethrown, so fields read before the failure keep their new values.
    ''' </summary>
    Public Function LoadRecord(bodyKey As String) As Boolean
        Dim rs As Recordset = New Recordset
        Dim mySql As String

        mySql = "SELECT * FROM SprayNozzleBodies WHERE Key = '" & Replace(bodyKey, "'", "''") & "'"
        rs.Open(mySql, iConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            'empty recordset not allowed
            Try
                Key = rs.Fields.Item("Key").Value
                ManufacturerKey = rs.Fields.Item("ManufacturerKey").Value
                Description = rs.Fields.Item("Description").Value
                TiedAssembly = rs.Fields.Item("TiedAssembly").Value
                InletSize = rs.Fields.Item("InletSize").Value
                InletType = rs.Fields.Item("InletType").Value
                BodyType = rs.Fields.Item("BodyType").Value
                ListPrice = rs.Fields.Item("ListPrice").Value
                DiscountRate = rs.Fields.Item("DiscountRate").Value
                LaborRate = rs.Fields.Item("LaborRate").Value
                EquipmentCode = rs.Fields.Item("EquipmentCode").Value
                PartNumber = rs.Fields.Item("PartNumber").Value
                SupplierCode = rs.Fields.Item("SupplierCode").Value
            Catch
                rs.Close()
                Throw
            End Try
            rs.Close()
            Return True
        Else
            rs.Close()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes every field except Key, ManufacturerKey and Description to the row matching Key,
    ''' opened as a keyset with optimistic locking so it can be updated. When no row matches,
    ''' nothing is written and no row is inserted.
    ''' </summary>
    Public Sub SaveRecord()
        Dim rs As Recordset = New Recordset
        Dim mySql As String

        mySql = "SELECT * FROM SprayNozzleBodies WHERE Key = '" & Replace(Key, "'", "''") & "'"
        rs.Open(mySql, iConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            'empty recordset not allowed
            rs.Fields.Item("TiedAssembly").Value = TiedAssembly
            rs.Fields.Item("InletSize").Value = InletSize
            rs.Fields.Item("InletType").Value = InletType
            rs.Fields.Item("BodyType").Value = BodyType
            rs.Fields.Item("ListPrice").Value = ListPrice
            rs.Fields.Item("DiscountRate").Value = DiscountRate
            rs.Fields.Item("LaborRate").Value = LaborRate
            rs.Fields.Item("EquipmentCode").Value = EquipmentCode
            rs.Fields.Item("PartNumber").Value = PartNumber
            rs.Fields.Item("SupplierCode").Value = SupplierCode
            rs.Update()
        End If
        rs.Close()
    End Sub

    Friend Function Clone() As CsSprayNozzleBody
        Clone = New CsSprayNozzleBody
        Clone.Key = Key
        Clone.ManufacturerKey = ManufacturerKey
        Clone.Description = Description
        Clone.InletSize = InletSize
        Clone.InletType = InletType
        Clone.BodyType = BodyType
        Clone.TiedAssembly = TiedAssembly
        Clone.ListPrice = ListPrice
        Clone.DiscountRate = DiscountRate
        Clone.LaborRate = LaborRate
        Clone.EquipmentCode = EquipmentCode
        Clone.PartNumber = PartNumber
        Clone.SupplierCode = SupplierCode
        Clone.ReportQuantity = ReportQuantity
        Clone.ReportKey = ReportKey
    End Function

End Class
