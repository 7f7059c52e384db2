' Loads an assembly and its supplies from the database chosen by Type. One query reads the
' TiedAssemblies row, and a second reads the TiedAssemblyAssignments rows for that key. Each
' assignment row becomes a CsSupply, loaded through its own LoadRecord.
Option Explicit On
Imports ADODB
Public Class CsTiedAssembly
    Inherits CsDataObject
    Public Key As String
    Public Description As String
    ''' <summary>
    ''' LoadRecord fills this with CsSupply items and only ever appends, so loading twice into one
    ''' instance repeats entries.
    ''' </summary>
    Public Supplies As New Collection
    ''' <summary>
    ''' Chooses the connection for both queries and is copied onto every supply, so the supplies
    ''' read from the same database.
    ''' </summary>
    Public [Type] As CsAccessoryType = CsAccessoryType.Irrigation
    Public Function LoadRecord(RecordKey As String) As Boolean
        Dim sSQL As String
        Dim rsAssembly As New ADODB.Recordset
        Dim rsSupplies As New ADODB.Recordset
        Dim sSupplySQL As String
        sSQL = "SELECT * FROM TiedAssemblies WHERE Key = '" & Replace(RecordKey, "'", "''") & "'"
        Select Case [Type]
            Case CsAccessoryType.Irrigation
                rsAssembly.Open(sSQL, iConn)
            Case CsAccessoryType.Landscape
                rsAssembly.Open(sSQL, lConn)
            Case CsAccessoryType.Lighting
                rsAssembly.Open(sSQL, liConn)
            Case CsAccessoryType.Drainage
                rsAssembly.Open(sSQL, dConn)
        End Select
        If rsAssembly.EOF = False And rsAssembly.BOF = False Then
            Key = rsAssembly.Fields("Key").Value
            Description = rsAssembly.Fields("Description").Value

            ' Assignments are looked up by the key just read from the row, not by the RecordKey
            ' argument.
            sSupplySQL = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & Replace(Key, "'", "''") & "'"
            Select Case [Type]
                Case CsAccessoryType.Irrigation
                    rsSupplies.Open(sSupplySQL, iConn)
                Case CsAccessoryType.Landscape
                    rsSupplies.Open(sSupplySQL, lConn)
                Case CsAccessoryType.Lighting
                    rsSupplies.Open(sSupplySQL, liConn)
                Case CsAccessoryType.Drainage
                    rsSupplies.Open(sSupplySQL, dConn)
            End Select
            Do While rsSupplies.EOF = False
                ' A Dim with New inside the loop makes a fresh CsSupply for each assignment row.
                ' Rows whose supply key finds no record are skipped, and quantity comes from the
                ' assignment rather than the supply table.
                Dim sSupply As New CsSupply
                sSupply.Type = [Type]
                If sSupply.LoadRecord(rsSupplies.Fields("SupplyKey").Value) = True Then
                    sSupply.quantity = rsSupplies.Fields("Quantity").Value
                    Me.Supplies.Add(sSupply)
                End If
                rsSupplies.MoveNext()
            Loop
            rsSupplies.Close()
            ' Returns True whenever the assembly exists, even if it has no supplies.
            rsAssembly.Close()
            Return True
        Else
            rsAssembly.Close()
            Return False
        End If
    End Function
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, rev As Integer)

    End Sub

    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)

    End Sub

    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, UpdateType As CsUpdateType)

    End Sub

    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
End Class
