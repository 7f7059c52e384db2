''' <summary>
''' Holds one fixture component's catalog data, read from and written back to the FixtureComponents
''' row that matches Key, with the manufacturer's name looked up separately in
''' LightingManufacturers. LoadRecord fills the fields from the database and SaveRecord writes edits
''' back. Save and Load move a subset of the fields through a binary stream and must keep the same
''' order. Clone gives a separate copy that includes the report fields the stream leaves out.
''' </summary>
Public Class CsFixtureComponent
    Public Key As String
    Public ManufacturerName As String
    Public ManufacturerKey As String
    Public Description As String

    Public Type As CsFixtureComponentType
    Public Included As Boolean

    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public ReportQuantity As Double
    Public ReportKey As String

    Public Function LoadRecord(ComponentKey As String) As Boolean
        Dim rs As New ADODB.Recordset
        Dim sql As String

        ' Single quotes in the key are doubled so the value stays inside the SQL string literal;
        ' for example, O'Neil becomes 'O''Neil'.
        sql = "SELECT * FROM FixtureComponents WHERE Key = '" & Replace(ComponentKey, "'", "''") & "'"
        ' Reads through iConn, while the fixture classes use liConn.
        rs.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' EOF and BOF both false means the cursor is on a matching row. With no match the method
        ' returns False and leaves every field as it was.
        If Not rs.EOF And Not rs.BOF Then
            ' Key comes from the row rather than from the argument.
            Me.Key = rs.Fields("Key").Value
            Me.Description = rs.Fields("Description").Value
            Me.ManufacturerKey = rs("ManufacturerKey").Value
            Me.Type = rs.Fields("Type").Value
            Dim lookup As ADODB.Recordset = Nothing
            Try
                ' The lookup uses the ManufacturerKey just read from the row, not the argument.
                lookup = iConn.Execute("SELECT Name FROM LightingManufacturers WHERE Key = '" & Replace(ManufacturerKey, "'", "''") & "'")
                ' Any error while running the lookup or reading its first column leaves the name
                ' empty, and the rest of the load still runs.
                ManufacturerName = lookup.Fields(0).Value
            Catch ex As Exception
                ManufacturerName = ""
            Finally
                ' Finally closes the lookup recordset whether or not the name was read.
                If lookup IsNot Nothing Then lookup.Close()
            End Try

            Me.ListPrice = rs("ListPrice").Value
            Me.DiscountRate = rs("DiscountRate").Value
            Me.LaborRate = rs("LaborRate").Value
            Me.EquipmentCode = rs("EquipmentCode").Value
            Me.PartNumber = rs("PartNumber").Value
            Me.SupplierCode = rs("SupplierCode").Value
            rs.Close()
            Return True
        Else
            rs.Close()
            Return False
        End If

    End Function

    Public Sub SaveRecord()
        Dim rs As New ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM FixtureComponents WHERE Key = '" & Replace(Me.Key, "'", "''") & "'"
        ' A keyset cursor with optimistic locking allows the matched row to be edited in place and
        ' committed with Update.
        rs.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' If no row matches Key, nothing is saved. ManufacturerKey is never written back.
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("Description").Value = Me.Description
            rs.Fields("Type").Value = Me.Type
            rs("ListPrice").Value = Me.ListPrice
            rs("DiscountRate").Value = Me.DiscountRate
            rs("LaborRate").Value = Me.LaborRate
            rs("EquipmentCode").Value = Me.EquipmentCode
            rs("PartNumber").Value = Me.PartNumber
            rs("SupplierCode").Value = Me.SupplierCode
            ' Update commits the assigned columns of the current row. Key is used only to find the
            ' row and is not changed.
            rs.Update()
        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Only identity fields and codes go into the stream. Prices, labor rate, Included and report
    ''' fields keep their defaults after Load.
    ''' </summary>
    Friend Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' This type-name string precedes the fields, so whatever reads the stream can tell which
        ' object follows before it hands the reader to Load.
        bw.Write("CsFixtureComponent")  'Stream key
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        ' Type is written as Int32 to match the ReadInt32 in Load.
        bw.Write(CInt(Type))
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
    End Sub

    ''' <summary>
    ''' Must read in exactly the order Save writes, with no leading stream key.
    ''' </summary>
    Friend Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        ' The Int32 written by Save is assigned back to the enum field as is.
        Type = br.ReadInt32
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString

    End Sub

    Public Function Clone() As CsFixtureComponent
        ' Assigning to the function name builds the result. Every field is copied one by one, so
        ' later assignments to the copy's fields do not affect this instance.
        Clone = New CsFixtureComponent

        Clone.Key = Me.Key
        Clone.ManufacturerName = Me.ManufacturerName
        Clone.ManufacturerKey = Me.ManufacturerKey
        Clone.Description = Me.Description
        Clone.Type = Me.Type
        Clone.Included = Me.Included
        Clone.ListPrice = Me.ListPrice
        Clone.DiscountRate = Me.DiscountRate
        Clone.LaborRate = Me.LaborRate
        Clone.EquipmentCode = Me.EquipmentCode
        Clone.PartNumber = Me.PartNumber
        Clone.SupplierCode = Me.SupplierCode
        Clone.ReportQuantity = Me.ReportQuantity
        Clone.ReportKey = Me.ReportKey
    End Function
End Class
