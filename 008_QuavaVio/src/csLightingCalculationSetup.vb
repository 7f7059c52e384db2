' Lets the user configure the lighting voltage-drop calculation and pick which wires it may use.
' On load it restores the form layout, copies csApp.Settings into the controls, makes sure the
' Wire table has a UseInVoltageDropCalculations column, and then fills the wire list. Each control
' handler writes its change straight back to csApp.Settings, or to the Wire row for list
' checkboxes, when cancelEvents is False. The column check must run before loadWire, because
' loadWire reads that column.
Imports System.ComponentModel

Public Class CsLightingCalculationSetup

  Private cancelEvents As Boolean

  Private Sub CsLightingCalculationSetup_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    saveFormSettings(Me)
  End Sub

  Private Sub CsLightingCalculationSetup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    loadFormSettings(Me)
    chkSizeWire.Checked = csApp.Settings.LightingCalcSizeWire
    chkAutoColorWire.Checked = csApp.Settings.AutoColorWire
    txtMaximumAllowableVoltageDrop.Text = Math.Round(csApp.Settings.LightingCalcMaximumAllowableVoltageDrop, 2)
    cmbWireLabelLocationType.SelectedIndex = csApp.Settings.LightingLabelLocationType
    checkUseInVoltageDropCalculationsUpdate()
    setAutoSizingControls()
    loadWire()
  End Sub

  ''' <summary>
  ''' If the probe query raises any error, the column is added and every existing row is set to 1,
  ''' so all wires start out included.
  ''' </summary>
  Private Sub checkUseInVoltageDropCalculationsUpdate()
    Try
      liConn.Execute("SELECT UseInVoltageDropCalculations FROM Wire")
    Catch ex As Exception
      liConn.Execute("ALTER TABLE Wire ADD UseInVoltageDropCalculations BIT")
      liConn.Execute("UPDATE Wire SET UseInVoltageDropCalculations = 1")
    End Try
  End Sub

  Private Sub loadWire()
    Dim liRst As ADODB.Recordset
    Dim liItem As ListViewItem
    Dim liCount As Integer
    Dim liCheckedCount As Integer

    liRst = New ADODB.Recordset
    ' Rows are listed from lowest to highest Resistance.
    liRst.Open("SELECT * FROM Wire ORDER BY Resistance ASC", liConn)
    Do While liRst.EOF = False
      liItem = lvMain.Items.Add(liRst.Fields("Description").Value)
      liItem.Tag = liRst.Fields("Key").Value
      liItem.Checked = liRst.Fields("UseInVoltageDropCalculations").Value
      If liItem.Checked = True Then liCheckedCount = liCheckedCount + 1
      ' Reselects the last-used wire by comparing keys as strings.
      If CStr(liItem.Tag) = csApp.Settings.LastWire Then
        liItem.Selected = True
        liItem.EnsureVisible()
      End If
      liCount = liCount + 1
      liRst.MoveNext()
    Loop
    liRst.Close()

    ' If no wire is checked, every row and every list item is reset to checked, so the calculation
    ' always has wires to use. An empty table changes nothing here.
    If liCheckedCount = 0 Then
      liConn.Execute("UPDATE Wire SET UseInVoltageDropCalculations = 1")
      For Each liItem In lvMain.Items
        liItem.Checked = True
      Next
    End If

    ' Falls back to the first wire when LastWire matched no row.
    If lvMain.SelectedItems.Count = 0 And lvMain.Items.Count > 0 Then
      lvMain.Items(0).Selected = True
    End If

  End Sub

  Private Sub chkSizeWire_CheckedChanged(sender As Object, e As EventArgs) Handles chkSizeWire.CheckedChanged
    If Not cancelEvents Then
      csApp.Settings.LightingCalcSizeWire = chkSizeWire.Checked
      setAutoSizingControls()
    End If
  End Sub

  ''' <summary>
  ''' The dependent controls are enabled only while wire sizing is turned on.
  ''' </summary>
  Private Sub setAutoSizingControls()
    Label1.Enabled = chkSizeWire.Checked
    chkAutoColorWire.Enabled = chkSizeWire.Checked
    txtMaximumAllowableVoltageDrop.Enabled = chkSizeWire.Checked
  End Sub

  Private Sub txtMaximumAllowableVoltageDrop_Validating(sender As Object, e As CancelEventArgs) Handles txtMaximumAllowableVoltageDrop.Validating
    ' The setting is updated only when validateNumTextBox returns True; otherwise the stored value
    ' stays as it was.
    If validateNumTextBox(sender, , True) Then
      csApp.Settings.LightingCalcMaximumAllowableVoltageDrop = txtMaximumAllowableVoltageDrop.Text
    End If
  End Sub

  Private Sub chkAutoColorWire_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoColorWire.CheckedChanged
    If Not cancelEvents Then csApp.Settings.AutoColorWire = sender.Checked
  End Sub

  Private Sub btnCalculate_Click(sender As System.Object, e As System.EventArgs) Handles btnCalculate.Click
    Dim frm As New CsLightingCalculations
    ' A result of OK tells the caller to go ahead with the calculation; Close returns Cancel
    ' instead.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Hide()
  End Sub

  Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub cmbWireLabelLocationType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbWireLabelLocationType.SelectedIndexChanged
    If Not cancelEvents Then csApp.Settings.LightingLabelLocationType = cmbWireLabelLocationType.SelectedIndex
  End Sub

  ''' <summary>
  ''' ItemCheck fires before the checkbox changes, so e.NewValue gives the new state. The row is
  ''' matched by the Key value that loadWire stored in the item's Tag.
  ''' </summary>
  Private Sub lvMain_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lvMain.ItemCheck
    If Not cancelEvents Then
      Dim liCmd As New ADODB.Command
      liCmd.ActiveConnection = liConn
      liCmd.Parameters.Append(liCmd.CreateParameter("Key", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CStr(lvMain.Items(e.Index).Tag)))
      If e.NewValue = CheckState.Checked Then
        liCmd.CommandText = "UPDATE Wire SET UseInVoltageDropCalculations = 1 WHERE Key = ?"
      Else
        liCmd.CommandText = "UPDATE Wire SET UseInVoltageDropCalculations = 0 WHERE Key = ?"
      End If
      liCmd.Execute()
    End If
  End Sub

End Class
