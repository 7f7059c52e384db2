' A placed control valve that takes its catalog data from database tables, keeps hydraulic and
' zone values, and draws its zone number as a label. LoadRecord fills the object from the
' ControlValves, ControlValveManufacturers and ControlValvePerformance tables over iConn, and
' SaveRecord writes the editable catalog columns back to the matching ControlValves row. Save and
' Load move the same fields through a binary stream in one fixed order, and Load skips fields that
' older revisions lack. Update, PrintGDIPlus and Export all place the label from the
' SymbolReference's insertion point and scale, so SymbolReference must be set before any of them,
' or Point, is used.
#Region " Option Statements "

Option Explicit On
Option Strict Off

#End Region

Imports System.Windows
Imports System.Windows.Media

Public Class CsValve

    Inherits CsDataObject

#Region "Declarations"

    Public ManufacturerName As String = ""
    Public ManufacturerKey As String = ""
    Public Symbol As String
    Public InletSize As Integer
    Public InletType As Integer
    Public OutletSize As Integer
    Public OutletType As Integer
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public EquipmentCode As String = ""
    Public PartNumber As String = ""
    Public SupplierCode As String = ""
    Public TiedAssembly As String = ""
    Public Performance As New CsFlowLossPerformance
    Public WaterSourceId As Integer = 1
    Public ZoneId As Integer = 0
    Public ControllerAssignment As String = ""
    Public Elevation As Double = 0
    Public MasterValve As Boolean
    Public ValveInHead As Boolean
    Public Flow As Double
    Public ActualPressure As Double
    Public PressureLoss As Double
    Private pSymRef As CsSymbolReference

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Maps y to -y about the origin; Update negates the label's Y so that after this flip it lands
    ''' at the intended drawing coordinate.
    ''' </summary>
    Public Sub New()
        'set default transformation
        DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub

#End Region

#Region "Public Properties"

    Public Property SymbolReference() As CsSymbolReference
        Get
            Return pSymRef
        End Get
        Set(ByVal value As CsSymbolReference)
            ' The old reference is kept so DataVisual can be removed from its EntityVisual before
            ' joining the new one; a WPF visual may have only one parent, so adding it while it is
            ' still attached elsewhere would throw.
            Dim oldSymRef As CsSymbolReference = pSymRef
            pSymRef = value
            ' Exceptions are swallowed: assigning Nothing detaches the visual and the Add then
            ' fails silently, and if the Remove throws, the Add is skipped as well.
            Try
                If oldSymRef IsNot Nothing Then oldSymRef.EntityVisual.Children.Remove(DataVisual)
                'add visual to entity visual collection
                pSymRef.EntityVisual.Children.Add(DataVisual)
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public ReadOnly Property Point() As System.Windows.Point
        Get
            Return SymbolReference.InsertionPoint
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns False when no ControlValves row has this key or when its manufacturer row is
    ''' missing, and True once every field is filled. A failure while reading fields closes both
    ''' recordsets and rethrows, and any fields read before the failure keep their new values.
    ''' </summary>
    Public Function LoadRecord(ByVal ValveKey As String) As Boolean

        Dim iRecordset As New ADODB.Recordset
        Dim mfrRecordset As New ADODB.Recordset 'manufacturer recordset

        Dim sql As String
        ' Single quotes are doubled so the key stays one SQL literal; for example, A'B becomes
        ' 'A''B'.
        sql = "SELECT * FROM ControlValves WHERE Key = '" & Replace(ValveKey, "'", "''") & "'"
        iRecordset.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If iRecordset.EOF = False And iRecordset.BOF = False Then
            'get Manufacturer
            sql = "SELECT Key, Name FROM ControlValveManufacturers WHERE Key = '" & Replace(iRecordset.Fields("ManufacturerKey").Value & "", "'", "''") & "'"
            mfrRecordset.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If mfrRecordset.EOF = False And mfrRecordset.BOF = False Then
                'build valve type object
                Try
                    Key = iRecordset.Fields("Key").Value
                    Description = iRecordset.Fields("Description").Value
                    ManufacturerName = mfrRecordset.Fields("Name").Value
                    ManufacturerKey = iRecordset.Fields("ManufacturerKey").Value
                    Dim fl As CsFlowLoss
                    Dim perfRecordset As New ADODB.Recordset
                    Dim perfsql As String
                    ' Rows come back lowest flow first and are appended to Performance, which this
                    ' method does not empty beforehand.
                    perfsql = "SELECT * FROM ControlValvePerformance WHERE ControlValveKey = '" & Replace(ValveKey, "'", "''") & "' ORDER BY Flow ASC"
                    perfRecordset.Open(perfsql, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                    Do Until perfRecordset.EOF
                        fl = New CsFlowLoss
                        fl.Key = perfRecordset.Fields("Key").Value
                        fl.Flow = perfRecordset.Fields("Flow").Value
                        fl.Loss = perfRecordset.Fields("Loss").Value
                        Performance.Add(fl)
                        perfRecordset.MoveNext()
                    Loop
                    perfRecordset.Close()
                    Symbol = iRecordset.Fields("Symbol").Value
                    Color = convStringToMediaColor(iRecordset.Fields("Color").Value)
                    InletSize = iRecordset.Fields("InletSize").Value
                    InletType = iRecordset.Fields("InletType").Value
                    OutletSize = iRecordset.Fields("OutletSize").Value
                    OutletType = iRecordset.Fields("OutletType").Value
                    ListPrice = iRecordset.Fields("ListPrice").Value
                    DiscountRate = iRecordset.Fields("DiscountRate").Value
                    LaborRate = iRecordset.Fields("LaborRate").Value
                    EquipmentCode = iRecordset.Fields("EquipmentCode").Value
                    PartNumber = iRecordset.Fields("PartNumber").Value
                    SupplierCode = iRecordset.Fields("SupplierCode").Value
                    TiedAssembly = iRecordset.Fields("TiedAssembly").Value
                Catch
                    mfrRecordset.Close()
                    iRecordset.Close()
                    Throw
                End Try
                mfrRecordset.Close()
                iRecordset.Close()
                Return True
            Else
                mfrRecordset.Close()
                iRecordset.Close()
                Return False
            End If
        Else
            iRecordset.Close()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes only the columns below; Key, Description, the manufacturer and the performance rows
    ''' are left as they are. If no row has this Key, nothing changes and no error is raised.
    ''' </summary>
    Public Sub SaveRecord()
        Dim iRecordset As New ADODB.Recordset
        Dim sql As String
        sql = "SELECT * FROM ControlValves WHERE Key = '" & Replace(Key, "'", "''") & "'"
        iRecordset.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If iRecordset.EOF = False And iRecordset.BOF = False Then
            iRecordset.Fields("Symbol").Value = Symbol
            iRecordset.Fields("Color").Value = convColorToString(Color)
            iRecordset.Fields("InletSize").Value = InletSize
            iRecordset.Fields("InletType").Value = InletType
            iRecordset.Fields("OutletSize").Value = OutletSize
            iRecordset.Fields("OutletType").Value = OutletType
            iRecordset.Fields("ListPrice").Value = ListPrice
            iRecordset.Fields("DiscountRate").Value = DiscountRate
            iRecordset.Fields("LaborRate").Value = LaborRate
            iRecordset.Fields("EquipmentCode").Value = EquipmentCode
            iRecordset.Fields("PartNumber").Value = PartNumber
            iRecordset.Fields("SupplierCode").Value = SupplierCode
            iRecordset.Fields("TiedAssembly").Value = TiedAssembly
            iRecordset.Update()
        End If
        iRecordset.Close()
    End Sub

    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)

        ' The dc argument is not drawn into. And binds tighter than Or here, so the visual is
        ' emptied when the valve's layer is hidden, or when the valve is on another sheet, unless
        ' that sheet is a master sheet and the active sheet shows master sheets.
        Dim visualDc As DrawingContext

        'update data visual
        If SymbolReference.SheetNumber <> SymbolReference.Document.ActiveSheetNumber And Not (SymbolReference.Document.Sheets(SymbolReference.SheetNumber).IsMasterSheet And SymbolReference.Document.Sheets(SymbolReference.Document.ActiveSheetNumber).ShowMasterSheet) Or Not SymbolReference.Document.Layers(SymbolReference.Layer).Visible Then
            'clear drawing
            visualDc = DataVisual.RenderOpen
            visualDc.Close()
            Exit Sub
        End If

        'get drawing context of data visual
        visualDc = DataVisual.RenderOpen

        'draw control valve zone label
        If ZoneId <> 0 And SymbolReference.Document.ShowValveZoneLabels And SymbolReference.Document.DocumentSettings.ZoneTextSize > 0 Then
            ' A label is drawn only when ZoneId is nonzero, labels are switched on and the text
            ' size is positive; a selected valve's label uses selColor instead of the zone text
            ' color.
            Dim brush As Brush
            If SymbolReference.Selected Then
                brush = selColor
            Else
                brush = New SolidColorBrush(SymbolReference.Document.DocumentSettings.ZoneTextColor)
            End If
            Dim ft As New FormattedText(ZoneId, Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, _
                                        New Typeface(New FontFamily("Arial"), FontStyles.Normal, FontWeights.Bold, FontStretches.Normal), convFeetToUnits(SymbolReference.Document.DocumentSettings.ZoneTextSize), brush)
            Dim pt As System.Windows.Point
            ' The label sits one Scale to the right of and above the insertion point, adjusted by
            ' the overhang and the baseline, and Y is negated to offset the visual's flip. For
            ' example, insertion (10, 20), Scale 2, Baseline 1.5 and overhang 0 give pt (12,
            ' -23.5), which is drawn at y 23.5.
            pt.X = SymbolReference.InsertionPoint.X + SymbolReference.Scale - ft.OverhangLeading
            pt.Y = SymbolReference.InsertionPoint.Y + SymbolReference.Scale + ft.Baseline
            pt.Y = -pt.Y
            visualDc.DrawText(ft, pt)
        End If

        'close drawing context of data visual
        visualDc.Close()

    End Sub

    ''' <summary>
    ''' Writes a "CsValve" tag, then the fields in exactly the order Load reads them after that tag.
    ''' Each string must be non-Nothing, because BinaryWriter.Write(String) throws on Nothing, and
    ''' Symbol has no "" default. ListPrice, DiscountRate, LaborRate, TiedAssembly and the hydraulic
    ''' results are not stored.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsValve")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(SymbolLabel)
        bw.Write(ManufacturerName)
        bw.Write(ManufacturerKey)
        bw.Write(Symbol)
        ' Only R, G and B are stored, so alpha comes back as 255 through FromRgb in Load.
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(InletSize)
        bw.Write(InletType)
        bw.Write(OutletSize)
        bw.Write(OutletType)
        bw.Write(MasterValve)
        bw.Write(EquipmentCode)
        bw.Write(PartNumber)
        bw.Write(SupplierCode)
        bw.Write(Performance.Count)
        For Each fl As CsFlowLoss In Performance
            bw.Write(fl.Key)
            bw.Write(fl.Flow)
            bw.Write(fl.Loss)
        Next
        bw.Write(Elevation)
        bw.Write(WaterSourceId)
        bw.Write(ZoneId)
        bw.Write(ControllerAssignment)
    End Sub

    ''' <summary>
    ''' Reads from Key onward and does not read the tag that Save writes first. SymbolLabel is read
    ''' only when rev is above 41, the three codes above 26, Elevation above 71 and
    ''' ControllerAssignment above 16; skipped fields keep their current values.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        If rev > 41 Then SymbolLabel = br.ReadString
        ManufacturerName = br.ReadString
        ManufacturerKey = br.ReadString
        Symbol = br.ReadString
        ' The arguments are evaluated left to right, so the bytes are taken as R, G and B, in the
        ' order Save wrote them.
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        InletSize = br.ReadInt32
        InletType = br.ReadInt32
        OutletSize = br.ReadInt32
        OutletType = br.ReadInt32
        MasterValve = br.ReadBoolean
        If rev > 26 Then
            EquipmentCode = br.ReadString
            PartNumber = br.ReadString
            SupplierCode = br.ReadString
        End If
        Dim cnt As Integer = br.ReadInt32
        For j As Integer = 1 To cnt
            Dim fl As New CsFlowLoss
            fl.Key = br.ReadString
            fl.Flow = br.ReadDouble
            fl.Loss = br.ReadDouble
            Performance.Add(fl)
        Next
        If rev > 71 Then Elevation = br.ReadDouble
        WaterSourceId = br.ReadInt32
        ZoneId = br.ReadInt32
        If rev > 16 Then ControllerAssignment = br.ReadString
    End Sub

    ''' <summary>
    ''' Copies the catalog fields, a new copy of each flow/loss point, the IDs, MasterValve and the
    ''' report and legend settings. SymbolReference, SymbolLabel, Elevation, ControllerAssignment,
    ''' ValveInHead and the hydraulic results are not copied, so the clone's DataVisual stays
    ''' unattached until a SymbolReference is assigned.
    ''' </summary>
    Friend Function Clone() As CsValve
        Dim cValve As New CsValve
        cValve.Key = Key
        cValve.Description = Description
        cValve.ManufacturerName = ManufacturerName
        cValve.ManufacturerKey = ManufacturerKey
        cValve.Symbol = Symbol
        cValve.Color = Color
        cValve.InletSize = InletSize
        cValve.InletType = InletType
        cValve.OutletSize = OutletSize
        cValve.OutletType = OutletType
        cValve.ListPrice = ListPrice
        cValve.DiscountRate = DiscountRate
        cValve.LaborRate = LaborRate
        cValve.EquipmentCode = EquipmentCode
        cValve.PartNumber = PartNumber
        cValve.SupplierCode = SupplierCode
        cValve.TiedAssembly = TiedAssembly
        For Each cFL As CsFlowLoss In Performance
            Dim cFL2 As New CsFlowLoss
            cFL2.Key = cFL.Key
            cFL2.Flow = cFL.Flow
            cFL2.Loss = cFL.Loss
            cValve.Performance.Add(cFL2)
        Next
        cValve.WaterSourceId = WaterSourceId
        cValve.ZoneId = ZoneId
        cValve.MasterValve = MasterValve
        cValve.ReportQuantity = ReportQuantity
        cValve.ReportKey = ReportKey
        cValve.LegendColor = LegendColor
        cValve.LegendLineStyle = LegendLineStyle
        cValve.LegendLineThickness = LegendLineThickness
        cValve.LegendLineScale = LegendLineScale
        Return cValve
    End Function

    ''' <summary>
    ''' Unlike Update, this has no master-sheet case.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        Dim grPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim font As System.Drawing.Font
        Dim pt As System.Windows.Point
        Dim brush As System.Drawing.SolidBrush

        Dim mx As New System.Drawing.Drawing2D.Matrix()
        Dim RectF As System.Drawing.RectangleF
        RectF = New System.Drawing.RectangleF

        'exit sub if sheet does not equal active sheet or if the valve layer is not visible
        If SymbolReference.SheetNumber <> SymbolReference.Document.ActiveSheetNumber Or Not SymbolReference.Document.Layers(SymbolReference.Layer).Visible Then
            grPath.Dispose()
            mx.Dispose()
            Exit Sub
        End If

        'draw control valve zone label
        If ZoneId <> 0 And SymbolReference.Document.ShowValveZoneLabels And SymbolReference.Document.DocumentSettings.ZoneTextSize > 0 Then
            brush = New System.Drawing.SolidBrush(convColor(SymbolReference.Document.DocumentSettings.ZoneTextColor))
            font = New System.Drawing.Font(New System.Drawing.FontFamily("Arial"), CType(convFeetToUnits(SymbolReference.Document.DocumentSettings.ZoneTextSize), Single), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
            ' The path is built at the origin with style 1, which is FontStyle.Bold, so its bounds
            ' can be measured before it is placed.
            grPath.AddString(ZoneId, New System.Drawing.FontFamily("Arial"), 1, CType(convFeetToUnits(SymbolReference.Document.DocumentSettings.ZoneTextSize), Single), New System.Drawing.PointF(0, 0), System.Drawing.StringFormat.GenericDefault)
            RectF = grPath.GetBounds()
            ' Matrix calls prepend by default, so each path point (x, y) maps to (x + pt.X -
            ' RectF.X, pt.Y - y): the glyphs' left edge lands at pt.X and their bottom at
            ' insertion Y plus Scale. For example, insertion (10, 20), Scale 2 and bounds X 0.5, Y
            ' 1, height 3 give pt.Y 26, so the bottom y 4 maps to 22 and the top y 1 maps to 25.
            pt.X = SymbolReference.InsertionPoint.X + SymbolReference.Scale
            pt.Y = SymbolReference.InsertionPoint.Y + SymbolReference.Scale + RectF.Height + RectF.Y
            mx.Translate(CSng(pt.X - RectF.X), CSng(pt.Y))
            mx.Scale(1, -1)
            grPath.Transform(mx)
            g.FillPath(brush, grPath)
            brush.Dispose()
            font.Dispose()
        End If
        grPath.Dispose()
        mx.Dispose()

    End Sub

    ''' <summary>
    ''' Adds the zone number as bottom-left-anchored MText one Scale to the right of and above the
    ''' insertion point. Unlike Update, it requires ZoneId above zero rather than nonzero, and it
    ''' checks neither text size, sheet nor layer visibility.
    ''' </summary>
    Public Sub Export(ByRef mdl As WW.Cad.Model.DxfModel)
        '--ValveZoneLabels
        If SymbolReference.Document.ShowValveZoneLabels And ZoneId > 0 Then
            Dim dt As New WW.Cad.Model.Entities.DxfMText
            Dim pt As New WW.Math.Point3D
            pt.X = SymbolReference.InsertionPoint.X + SymbolReference.Scale
            pt.Y = SymbolReference.InsertionPoint.Y + SymbolReference.Scale
            dt.InsertionPoint = pt
            dt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomLeft
            ' The style and the layer are then fetched by the same names passed to these helpers,
            ' so both must exist in the model by then.
            setDxfTextStyle(mdl, "ZoneLabels", "Arial", True, False)
            dt.Style = mdl.TextStyles("ZoneLabels")
            dt.Height = convFeetToUnits(SymbolReference.Document.DocumentSettings.ZoneTextSize)
            setDxfLayer(mdl, "Valve Zone Labels", SymbolReference.Document.DocumentSettings.ZoneTextColor, CsLineStyle.Continuous, True)
            dt.Layer = mdl.Layers("Valve Zone Labels")
            dt.Text = ZoneId
            mdl.Entities.Add(dt)
        End If
    End Sub

#End Region

End Class
