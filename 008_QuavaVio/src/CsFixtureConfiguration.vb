''' <summary>
''' Holds one FixtureConfigurations row tied to a base CsFixture given at construction. LoadRecord
''' and SaveRecord read and update that row over liConn, and Save and Load copy a smaller field set
''' to a binary stream. Lamp becomes Nothing when its record cannot be loaded, and SaveRecord and
''' Clone check for that case.
''' </summary>
Public Class CsFixtureConfiguration
    Public Fixture As CsFixture
    Public Key As String
    Public Description As String
    Public NumberOfLamps As Integer
    Public Lamp As CsLamp
    Public SymbolLabel As String
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""

    Public Sub New(ByRef baseFixture As CsFixture)

        ' Keeps a reference to the caller's fixture, so changes made to that fixture show through
        ' this configuration.
        Fixture = baseFixture

    End Sub
    Public Function LoadRecord(FKey As String) As Boolean
        Dim rs As New ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM FixtureConfigurations WHERE Key = '" & Replace(FKey, "'", "''") & "'"
        rs.Open(sql, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Me.Key = FKey
            Me.Description = rs.Fields("Description").Value
            Me.NumberOfLamps = rs.Fields("NumberOfLamps").Value
            Me.Lamp = New CsLamp
            ' When the lamp key has no record, Lamp is set to Nothing rather than left as an empty
            ' lamp, so code that reads Lamp must allow for Nothing.
            If Not Me.Lamp.LoadRecord(rs.Fields("LampKey").Value) Then Me.Lamp = Nothing
            Me.SymbolLabel = rs.Fields("SymbolLabel").Value
            Me.ListPrice = rs("ListPrice").Value
            Me.DiscountRate = rs("DiscountRate").Value
            Me.LaborRate = rs("LaborRate").Value
            Me.EquipmentCode = rs("EquipmentCode").Value
            Me.PartNumber = rs("PartNumber").Value
            Me.SupplierCode = rs("SupplierCode").Value
            Me.TiedAssembly = rs("TiedAssembly").Value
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

        sql = "SELECT * FROM FixtureConfigurations WHERE Key = '" & Replace(Me.Key, "'", "''") & "'"
        rs.Open(sql, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("Description").Value = Me.Description
            rs.Fields("NumberOfLamps").Value = Me.NumberOfLamps
            ' With no lamp, the LampKey column is left as stored instead of being cleared.
            If Me.Lamp IsNot Nothing Then rs.Fields("LampKey").Value = Me.Lamp.Key
            rs.Fields("SymbolLabel").Value = Me.SymbolLabel
            rs("ListPrice").Value = Me.ListPrice
            rs("DiscountRate").Value = Me.DiscountRate
            rs("LaborRate").Value = Me.LaborRate
            rs("EquipmentCode").Value = Me.EquipmentCode
            rs("PartNumber").Value = Me.PartNumber
            rs("SupplierCode").Value = Me.SupplierCode
            rs("TiedAssembly").Value = Me.TiedAssembly
            rs.Update()
        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Only these seven items go into the stream; SymbolLabel, the prices, rates and TiedAssembly
    ''' are not saved, and Load must read the items in this same order.
    ''' </summary>
    Friend Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(NumberOfLamps)
        Lamp.Save(bw)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
    End Sub

    Friend Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        NumberOfLamps = br.ReadInt32
        ' Loads into the existing Lamp instance, so Lamp must be assigned before Load is called.
        Lamp.Load(br, rev)
        EquipmentCode = br.ReadString
        PartNumber = br.ReadString
        SupplierCode = br.ReadString
    End Sub

    ''' <summary>
    ''' The caller supplies the base fixture, so the copy can be tied to a different fixture than
    ''' this one; Lamp is cloned when present and left Nothing otherwise.
    ''' </summary>
    Friend Function Clone(ByRef baseFixture As CsFixture) As CsFixtureConfiguration
        Clone = New CsFixtureConfiguration(baseFixture)

        Clone.Key = Me.Key
        Clone.Description = Me.Description
        Clone.NumberOfLamps = Me.NumberOfLamps
        If Me.Lamp IsNot Nothing Then Clone.Lamp = Me.Lamp.Clone
        Clone.SymbolLabel = Me.SymbolLabel
        Clone.ListPrice = Me.ListPrice
        Clone.DiscountRate = Me.DiscountRate
        Clone.LaborRate = Me.LaborRate
        Clone.EquipmentCode = Me.EquipmentCode
        Clone.PartNumber = Me.PartNumber
        Clone.SupplierCode = Me.SupplierCode
        Clone.TiedAssembly = Me.TiedAssembly
    End Function
End Class
