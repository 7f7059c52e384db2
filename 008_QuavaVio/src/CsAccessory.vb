' Represents a catalog accessory that is shown on a drawing by hanging its DataVisual under a
' symbol reference's visual. Type and Category together pick the catalog table and the
' manufacturer table through TableName and ManufacturerTableName. Type alone picks which of four
' connections LoadRecord and SaveRecord use. LoadRecord must find both the item and its
' manufacturer before it changes any field, and SaveRecord only updates a row that already exists.
' Save and Load must keep the same field order, and Load reads the later fields only when the file
' revision is high enough.
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports System.Math

Public Class CsAccessory
    Inherits CsDataObject

    Public ManufacturerName As String
    Public ManufacturerKey As String
    ''' <summary>
    ''' The defaults pair Irrigation with IrrController, so a new instance maps to the Controllers
    ''' tables until both values are changed.
    ''' </summary>
    Public Type As CsAccessoryType = CsAccessoryType.Irrigation
    Public Category As CsAccessoryCategory = CsAccessoryCategory.IrrController
    Public Symbol As String
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double


    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""

    Public TiedAssembly As String = ""

    ''' <summary>
    ''' Backing field for SymbolReference; the referenced symbol holds DataVisual as a child of its
    ''' EntityVisual.
    ''' </summary>
    Private pSymRef As CsSymbolReference

    Public Sub New()

        ' Mirrors DataVisual vertically about the origin, so a point drawn at (3, 5) lands at (3,
        ' -5).
        DataVisual.Transform = New System.Windows.Media.ScaleTransform(1, -1, 0, 0)

    End Sub

    Public Property SymbolReference() As CsSymbolReference
        Get
            Return pSymRef
        End Get
        Set(ByVal value As CsSymbolReference)
            ' The visual is detached from the old symbol first, because a WPF visual can have only
            ' one parent and adding it while it is still attached would throw.
            If pSymRef IsNot Nothing Then pSymRef.EntityVisual.Children.Remove(DataVisual)
            pSymRef = value
            ' When value is Nothing the Add fails and the exception is swallowed, which leaves
            ' pSymRef cleared and DataVisual detached.
            Try
                pSymRef.EntityVisual.Children.Add((DataVisual))
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public ReadOnly Property Point() As System.Windows.Point
        Get
            ' Throws if no SymbolReference has been assigned yet.
            Return SymbolReference.InsertionPoint
        End Get
    End Property

    Friend ReadOnly Property TableName() As String
        Get
            ' An Irrigation item whose category is not one of the four listed, or a Type not
            ' listed, falls through and returns Nothing.
            Select Case Type
                Case CsAccessoryType.Irrigation
                    Select Case Category
                        Case CsAccessoryCategory.IrrController
                            Return "Controllers"
                        Case CsAccessoryCategory.IrrIsolationValve
                            Return "IsolationValves"
                        Case CsAccessoryCategory.IrrQuickCoupler
                            Return "QuickCouplers"
                        Case CsAccessoryCategory.IrrMisc
                            Return "Accessories"
                    End Select
                Case CsAccessoryType.Landscape
                    Return "Accessories"
                Case CsAccessoryType.Lighting
                    Return "Accessories"
                Case CsAccessoryType.Drainage
                    Return "Accessories"
            End Select
        End Get
    End Property

    Friend ReadOnly Property ManufacturerTableName() As String
        Get
            ' Mirrors TableName case for case; the two mappings must be kept in step when a type
            ' or category is added.
            Select Case Type
                Case CsAccessoryType.Irrigation
                    Select Case Category
                        Case CsAccessoryCategory.IrrController
                            Return "ControllerManufacturers"
                        Case CsAccessoryCategory.IrrIsolationValve
                            Return "IsolationValveManufacturers"
                        Case CsAccessoryCategory.IrrQuickCoupler
                            Return "QuickCouplerManufacturers"
                        Case CsAccessoryCategory.IrrMisc
                            Return "AccessoryManufacturers"
                    End Select
                Case CsAccessoryType.Landscape
                    Return "AccessoryManufacturers"
                Case CsAccessoryType.Lighting
                    Return "AccessoryManufacturers"
                Case CsAccessoryType.Drainage
                    Return "AccessoryManufacturers"
            End Select
        End Get
    End Property


    Public Function LoadRecord(ByVal RecordKey As String) As Boolean

        Dim SQL As String
        Dim ManufacturerSQL As String
        Dim Rs As ADODB.Recordset = New ADODB.RecordsetClass
        Dim Rs2 As ADODB.Recordset = New ADODB.RecordsetClass

        ' Single quotes are doubled for the SQL literal, so the key AB'C becomes 'AB''C'.
        SQL = "SELECT * FROM " & TableName & " WHERE Key = '" & Replace(RecordKey, "'", "''") & "'"

        ' Each Type reads from its own connection, and the manufacturer lookup below uses the same
        ' choice.
        Select Case Type
            Case CsAccessoryType.Irrigation
                Rs.Open(SQL, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case CsAccessoryType.Landscape
                Rs.Open(SQL, lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case CsAccessoryType.Lighting
                Rs.Open(SQL, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case CsAccessoryType.Drainage
                Rs.Open(SQL, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        End Select

        ' Both flags are false only when the cursor sits on a matching row; with no match, EOF and
        ' BOF are both true.
        If Not Rs.EOF And Not Rs.BOF Then
            ' Appending an empty string turns a null ManufacturerKey into text before the quotes
            ' are doubled.
            ManufacturerSQL = "SELECT Key, Name FROM " & ManufacturerTableName & " WHERE Key = '" & Replace(Rs.Fields("ManufacturerKey").Value & "", "'", "''") & "'"
            Select Case Type
                Case CsAccessoryType.Irrigation
                    Rs2.Open(ManufacturerSQL, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case CsAccessoryType.Landscape
                    Rs2.Open(ManufacturerSQL, lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case CsAccessoryType.Lighting
                    Rs2.Open(ManufacturerSQL, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case CsAccessoryType.Drainage
                    Rs2.Open(ManufacturerSQL, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            End Select
            ' Fields are copied only when both the item and its manufacturer are found, so a False
            ' return leaves the object unchanged.
            If Not Rs2.EOF And Not Rs2.BOF Then
                Key = Rs.Fields("Key").Value
                Description = Rs.Fields("Description").Value
                ManufacturerName = Rs2.Fields("Name").Value
                ManufacturerKey = Rs.Fields("ManufacturerKey").Value
                Symbol = Rs.Fields("Symbol").Value
                Color = convStringToMediaColor(Rs.Fields("Color").Value)
                ListPrice = Rs.Fields("ListPrice").Value
                DiscountRate = Rs.Fields("DiscountRate").Value
                LaborRate = Rs.Fields("LaborRate").Value
                EquipmentCode = Rs.Fields("EquipmentCode").Value
                PartNumber = Rs.Fields("PartNumber").Value
                SupplierCode = Rs.Fields("SupplierCode").Value
                TiedAssembly = Rs.Fields("TiedAssembly").Value

                Rs2.Close()
                Rs.Close()
                Return True
            Else
                Rs2.Close()
                Rs.Close()
                Return False
            End If
        Else
            Rs.Close()
            Return False
        End If

    End Function
    
    Public Sub SaveRecord()

        Dim SQL As String
        Dim Rs As ADODB.Recordset = New ADODB.RecordsetClass

        ' A keyset cursor with optimistic locking lets Update write the edited row back.
        SQL = "SELECT * FROM " & TableName & " WHERE Key = '" & Replace(Key, "'", "''") & "'"

        Select Case Type
            Case CsAccessoryType.Irrigation
                Rs.Open(SQL, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case CsAccessoryType.Landscape
                Rs.Open(SQL, lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case CsAccessoryType.Lighting
                Rs.Open(SQL, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case CsAccessoryType.Drainage
                Rs.Open(SQL, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End Select

        ' No row is inserted when the key is absent, and Key, Description and ManufacturerKey are
        ' never written back.
        If Not Rs.EOF And Not Rs.BOF Then
            Rs.Fields("Symbol").Value = Symbol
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

    ''' <summary>
    ''' Accessories draw nothing through the DrawingContext path.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)


    End Sub

    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' A type tag is written first; Load begins reading at Type, so this tag is not consumed by
        ' this class.
        bw.Write("CsAccessory")
        ' Load reads Type and Category back as Int32.
        bw.Write(Type)
        bw.Write(Category)
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(SymbolLabel)
        ' BinaryWriter.Write(String) throws on Nothing, so every string written here must be set
        ' before Save is called.
        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        bw.Write(Symbol)
        ' Only RGB is stored, so Load rebuilds an opaque colour.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        ' ListPrice, DiscountRate, LaborRate and TiedAssembly are not in the stream, and Load
        ' leaves them untouched.
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)

    End Sub

    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)

        Type = br.ReadInt32
        Category = br.ReadInt32
        Key = br.ReadString
        Description = br.ReadString
        ' The revision gates the reads: a rev 30 stream holds the three codes but no SymbolLabel,
        ' and rev 42 and later streams hold both, always in Save's order.
        If rev > 41 Then SymbolLabel = br.ReadString
        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        Symbol = br.ReadString
        ' FromRgb's arguments are evaluated left to right, which matches the R, G, B write order.
        Color = Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        If rev > 26 Then
            EquipmentCode = br.ReadString
            PartNumber = br.ReadString
            SupplierCode = br.ReadString
        End If


    End Sub

    ''' <summary>
    ''' Builds a detached copy: SymbolReference and SymbolLabel are not copied, and the copy gets
    ''' its own flipped DataVisual from New.
    ''' </summary>
    Friend Function Clone() As CsAccessory

        Dim R As CsAccessory = New CsAccessory

        R.Key = Key
        R.Description = Description
        R.ManufacturerName = ManufacturerName
        R.ManufacturerKey = ManufacturerKey
        R.Type = Type
        R.Category = Category
        R.Symbol = Symbol
        R.Color = Color
        R.ListPrice = ListPrice
        R.DiscountRate = DiscountRate
        R.LaborRate = LaborRate
        R.EquipmentCode = EquipmentCode
        R.PartNumber = PartNumber
        R.SupplierCode = SupplierCode
        R.TiedAssembly = TiedAssembly
        R.ReportQuantity = ReportQuantity
        R.ReportKey = ReportKey
        R.LegendColor = LegendColor
        R.LegendLineStyle = LegendLineStyle
        R.LegendLineThickness = LegendLineThickness
        R.LegendLineScale = LegendLineScale

        Return R

    End Function

    ''' <summary>
    ''' Accessories draw nothing when printing through GDI+.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub
End Class
