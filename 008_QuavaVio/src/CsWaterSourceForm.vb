''' <summary>
''' Sets up a water source, a meter (from the Meters catalogue) or a pump, with its pressure,
''' available flow, elevation and service line, and starts placing its symbol. Values are typed
''' in display units and kept in psi, gpm and feet.
''' </summary>
Public Class CsWaterSourceForm

    Private sourceColor As System.Windows.Media.Color = System.Windows.Media.Colors.Black

    Private Sub CsWaterSourceForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        symbolBrowser.SymbolPath = csApp.Path & "\Symbols\Water Sources"
        symbolBrowser.Symbol = "1"
        lblFlow.Text = "Available Flow " & getFlowLabel(True) & ":"
        lblElevation.Text = "Elevation " & getUnitLabel(True) & ":"
        lblServiceLength.Text = "Service Line Length " & getUnitLabel(True) & ":"
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT Key, Description FROM Meters ORDER BY Description ASC")
        Do Until rs.EOF
            addComboItem(cmbMeter, rs.Fields("Description").Value, CStr(rs.Fields("Key").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = OpenQuery(iConn, "SELECT Key, Description FROM Pipe ORDER BY Description ASC")
        Do Until rs.EOF
            addComboItem(cmbServicePipe, rs.Fields("Description").Value, CStr(rs.Fields("Key").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        If cmbMeter.Items.Count > 0 Then cmbMeter.SelectedIndex = 0
        If cmbServicePipe.Items.Count > 0 Then cmbServicePipe.SelectedIndex = 0
        cmbType.SelectedIndex = CsWaterSourceType.Meter
    End Sub

    Private Sub CsWaterSourceForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' A meter gives static pressure and has a meter and service line; a pump gives its pump
    ''' pressure.
    ''' </summary>
    Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged
        Dim isMeter As Boolean = cmbType.SelectedIndex = CsWaterSourceType.Meter
        lblPressure.Text = If(isMeter, "Static Pressure ", "Pump Pressure ") & getPressureLabel(True) & ":"
        cmbMeter.Enabled = isMeter
        cmbServicePipe.Enabled = isMeter
        txtServiceLength.Enabled = isMeter
    End Sub

    ''' <summary>
    ''' Pressure and flow must be above zero; elevation and length may be any number.
    ''' </summary>
    Private Sub txtNumber_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPressure.Validating, txtFlow.Validating, txtElevation.Validating, txtServiceLength.Validating
        validateNumTextBox(sender, , sender Is txtPressure Or sender Is txtFlow)
    End Sub

    Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblColor.Click
        Dim obj As Object = GetColorFromDialog(sourceColor)
        If obj IsNot Nothing Then
            sourceColor = obj
            lblColor.BackColor = convColor(sourceColor)
        End If
    End Sub

    Private Function numberOf(txt As TextBox) As Double
        If IsNumeric(txt.Text) Then Return CDbl(txt.Text)
        Return 0
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing Then
            MsgBox("There is no active document for placement.")
            Exit Sub
        End If
        Dim ws As New CsWaterSource
        ws.Type = CType(cmbType.SelectedIndex, CsWaterSourceType)
        ws.Symbol = symbolBrowser.Symbol
        ws.Color = sourceColor
        ws.Elevation = convUnitsToFeet(numberOf(txtElevation))
        ' Sources are numbered in the order they are placed.
        ws.WaterSourceId = 1
        For Each ent As CsEntity In doc.Entities
            If ent.DataObject IsNot Nothing AndAlso ent.DataObject.ObjectType = CsDataObjectType.CsWaterSource Then ws.WaterSourceId += 1
        Next
        If ws.Type = CsWaterSourceType.Meter Then
            ws.StaticPressure = convPressureToPsi(numberOf(txtPressure))
            ws.MaximumMeterFlow = convFlowToGpm(numberOf(txtFlow))
            If cmbMeter.SelectedIndex >= 0 Then ws.Meter.LoadRecord(cmbMeter.SelectedItem.Value)
            If cmbServicePipe.SelectedIndex >= 0 Then ws.ServiceLinePipe.LoadRecord(cmbServicePipe.SelectedItem.Value)
            ws.ServiceLineLength = convUnitsToFeet(numberOf(txtServiceLength))
            ws.Description = ws.Meter.Description
        Else
            ws.PumpPressure = convPressureToPsi(numberOf(txtPressure))
            ws.MaximumPumpFlow = convFlowToGpm(numberOf(txtFlow))
            ws.Description = "Pump"
        End If

        Dim sym As New CsSymbolReference(doc, csApp.Path & "\Symbols\Water Sources\" & ws.Symbol & ".ixrorio", False)
        ' A symbol file that gives no entities places nothing, but the form still closes.
        If sym.Entities.Count > 0 Then
            sym.DataObject = ws
            ws.SymbolReference = sym
            sym.Color.Inherited = False
            sym.Color.Color = ws.Color
            sym.Scale = convFeetToUnits(csApp.Settings.SymbolScaleIrrigation(CsDataObjectType.CsWaterSource))
            doc.ClearCurrentEntity()
            csApp.placeEntity(sym, CsMode.Symbol)
        End If
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
