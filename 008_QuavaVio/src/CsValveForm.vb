' Lets the user browse control valves by manufacturer from a database, edit a few properties of
' the selected valve, and hand a copy of it to the active drawing for placement as a symbol. Load
' fills the manufacturer combo and then the valve list, with cancelEvents raised so the change
' handlers fired during that setup neither write settings nor reload. Selecting a list item loads
' a CsValve into currValve, which setValve pushes into the property controls and an optional
' flow-loss window. Symbol, color and visibility edits are written back as they happen, and OK
' switches the document into symbol mode.
Imports ADODB

Public Class CsValveForm

    ''' <summary>
    ''' True only while Load populates controls, so change handlers skip saving settings, reloading
    ''' lists or writing records.
    ''' </summary>
    Private cancelEvents As Boolean
    Private currValve As CsValve
    ''' <summary>
    ''' One flow-loss window for the form's whole lifetime; it is shown and hidden rather than
    ''' recreated.
    ''' </summary>
    Private flForm As New CsFlowLossForm

    Private Sub setValve()
        ' The window is made visible before Performance is set; if that throws, it is hidden
        ' again.
        If chkShowFlowLoss.Checked Then
            Try
                flForm.Visible = True
                flForm.Performance = currValve.Performance
            Catch ex As Exception
                flForm.Visible = False
            End Try
            ' Performance is assigned and the window shown again outside the Try, then positioned
            ' relative to this form.
            flForm.Performance = currValve.Performance
            flForm.Show()
            flForm.SetLocation(Me)
        Else
            flForm.Visible = False
        End If

        symbolBrowser.Symbol = currValve.Symbol
        lblColor.BackColor = convColor(currValve.Color)
        ' The label text is the iSizes entry for the valve's size, a space, and the iTypes entry
        ' for its type.
        lblInlet.Text = iSizes(currValve.InletSize) & " " & iTypes(currValve.InletType)
        lblOutlet.Text = iSizes(currValve.OutletSize) & " " & iTypes(currValve.OutletType)
        ' The single column is widened to the list's width less the scrollbar.
        lvMain.Columns(0).Width = lvMain.Width - ScrollbarWidth()
    End Sub

    Private Sub IsValveForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
        ' flForm is a separate form held in a field, so it is closed explicitly along with this
        ' one.
        flForm.Close()
    End Sub

    Private Sub IsValveForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Control Valves")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        LoadFormSettings(Me)
        ' Raised after LoadFormSettings; setting the filter, the checkbox and the manufacturer
        ' below triggers handlers that return early until this is cleared.
        cancelEvents = True

        cmbFilterType.SelectedIndex = csApp.Settings.ValveFilterType
        symbolBrowser.SymbolPath = csApp.Path & "\Symbols\Valves"
        chkShowFlowLoss.Checked = csApp.Settings.ShowFlowLossOnSelect
        SetUnits(csApp.Units)
        loadManufacturers()
        ' Called directly because the manufacturer handler is suppressed during Load.
        loadValves()
        cancelEvents = False
        lvMain.Focus()
    End Sub

    Private Sub CsValveForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Try
            ' Errors while repositioning the flow-loss window are swallowed.
            If flForm.Visible Then flForm.SetLocation(Me)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetUnits(ByVal unitType As CsUnits)
    End Sub

    Private Sub loadManufacturers()
        Dim rs As New Recordset
        Dim query As String
        query = "SELECT * FROM ControlValveManufacturers ORDER BY Name ASC"
        rs.Open(query, iConn)
        While Not rs.EOF
            addComboItem(cmbManufacturers, rs.Fields("Name").Value, rs.Fields("Key").Value)
            ' The row whose Key matches the saved manufacturer becomes the selection; if none
            ' matches, the next step picks the first, e.g. index 0 of three.
            If CStr(rs.Fields("Key").Value) = csApp.Settings.LastValveManufacturer Then
                cmbManufacturers.SelectedIndex = cmbManufacturers.Items.Count - 1
            End If
            rs.MoveNext()
        End While
        rs.Close()
        If cmbManufacturers.Items.Count > 0 And cmbManufacturers.SelectedIndex < 0 Then cmbManufacturers.SelectedIndex = 0
    End Sub

    Private Sub loadValves()
        Dim manufKey As String
        Dim rs As New Recordset
        Dim query As String
        ' Cleared first, so with no manufacturer selected the list stays empty.
        lvMain.Items.Clear()
        If cmbManufacturers.SelectedIndex >= 0 Then
            manufKey = cmbManufacturers.SelectedItem.Value
        Else
            Exit Sub
        End If

        ' Filter index 0 lists every valve of the manufacturer; any other index keeps only rows
        ' with Visible = TRUE. Single quotes are doubled, so a key O'Neil becomes O''Neil inside
        ' the SQL literal.
        If cmbFilterType.SelectedIndex = 0 Then
            query = "SELECT Key, Description, Visible FROM ControlValves WHERE ManufacturerKey = '" & Replace(manufKey, "'", "''") & "' ORDER BY Description ASC"
        Else
            query = "SELECT Key, Description, Visible FROM ControlValves WHERE ManufacturerKey = '" & Replace(manufKey, "'", "''") & "' AND Visible = TRUE ORDER BY Description ASC"
        End If

        rs.Open(query, iConn)
        While Not rs.EOF
            Dim item As ListViewItem = lvMain.Items.Add(rs.Fields("Description").Value)
            item.Tag = CStr(rs.Fields("Key").Value)
            ' Selecting the remembered valve raises lvMain_SelectedIndexChanged, which loads it.
            If CStr(item.Tag) = csApp.Settings.LastValve Then
                item.Selected = True
                item.EnsureVisible()
            End If
            ' The Visible column drives the item's checkbox.
            If rs.Fields("Visible").Value Then
                item.Checked = True
            Else
                item.Checked = False
            End If
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Private Sub cmbManufacturers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If Not cancelEvents Then
            ' Remembered so the next Load reselects this manufacturer.
            csApp.Settings.LastValveManufacturer = cmbManufacturers.SelectedItem.Value
            loadValves()
        End If
    End Sub

    Private Sub lvMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMain.SelectedIndexChanged
        If lvMain.SelectedItems.Count > 0 Then
            ' A fresh CsValve per selection, loaded by the Key stored in the item's Tag; if
            ' LoadRecord returns False the properties are disabled and the flow-loss window
            ' hidden.
            currValve = New CsValve
            If currValve.LoadRecord(lvMain.SelectedItems(0).Tag) Then
                sfPanelProperties.Enabled = True
                setValve()
            Else
                sfPanelProperties.Enabled = False
                flForm.Visible = False
            End If
        Else
            sfPanelProperties.Enabled = False
            flForm.Visible = False
        End If
    End Sub

    Private Sub symbolBrowser_SymbolChanged() Handles symbolBrowser.SymbolChanged
        ' Symbol changes are saved only once a valve exists and Load has finished.
        If Not cancelEvents And currValve IsNot Nothing Then
            currValve.Symbol = symbolBrowser.Symbol
            currValve.SaveRecord()
        End If
    End Sub

    Private Sub lblColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblColor.Click
        Dim obj As Object
        ' The result is applied and saved only when it is not Nothing and its type is named Color.
        obj = GetColorFromDialog(currValve.Color)
        If obj IsNot Nothing Then
            If obj.GetType.Name = "Color" Then
                currValve.Color = obj
                lblColor.BackColor = convColor(currValve.Color)
                currValve.SaveRecord()
            End If
        End If
    End Sub

    Private Sub chkMasterValve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMasterValve.CheckedChanged
        ' Sets MasterValve without calling SaveRecord.
        If Not cancelEvents Then currValve.MasterValve = chkMasterValve.Checked
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If currValve IsNot Nothing Then
            ' Remembered so the next opening of the form reselects this valve.
            csApp.Settings.LastValve = currValve.Key

            If csApp.ActiveDocument IsNot Nothing Then
                ' The placed symbol is given the value returned by Clone rather than currValve
                ' itself.
                Dim valve As CsValve = currValve.Clone
                Dim sym As New CsSymbolReference(csApp.ActiveDocument, csApp.Path & "\Symbols\Valves\" & currValve.Symbol & ".ixrorio", False)
                ' If the symbol file yields no entities, nothing is placed but the form still
                ' closes.
                If sym.Entities.Count > 0 Then
                    sym.DataObject = valve
                    valve.SymbolReference = sym
                    sym.Color.Inherited = False
                    sym.Color.Color = valve.Color
                    ' The valve's irrigation symbol scale is read from the settings and converted
                    ' from feet to drawing units.
                    sym.Scale = convFeetToUnits(csApp.Settings.SymbolScaleIrrigation(CsDataObjectType.CsValve))
                    csApp.ActiveDocument.ClearCurrentEntity()
                    ' CancelCurrEntityClear stays True only while CurrEntity and Mode are set,
                    ' then is reset.
                    csApp.ActiveDocument.CancelCurrEntityClear = True
                    csApp.ActiveDocument.CurrEntity = sym
                    csApp.ActiveDocument.Mode = CsMode.Symbol
                    csApp.ActiveDocument.CancelCurrEntityClear = False
                End If
                Me.Close()
            Else
                MsgBox("There is no active document for placement.")
            End If
        Else
            MsgBox("You must select a valve for placement.")
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub chkShowFlowLoss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowFlowLoss.CheckedChanged
        If Not cancelEvents Then
            csApp.Settings.ShowFlowLossOnSelect = chkShowFlowLoss.Checked
            ' Unchecking hides the window at once; checking takes effect only on the next
            ' selection, through setValve.
            If Not chkShowFlowLoss.Checked Then flForm.Visible = False
        End If
    End Sub

    Private Sub cmbFilterType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilterType.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.ValveFilterType = sender.SelectedIndex
            loadValves()
        End If
    End Sub

    Private Sub lvMain_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvMain.ItemCheck
        If Not cancelEvents Then
            Dim value As String
            ' e.NewValue is the state after the click, written straight to the database for the
            ' valve whose Key is in the Tag of the item at e.Index.
            If e.NewValue = CheckState.Checked Then
                value = "TRUE"
            Else
                value = "FALSE"
            End If
            iConn.Execute("UPDATE ControlValves SET Visible = " & value & " WHERE Key = '" & Replace(CStr(lvMain.Items(e.Index).Tag), "'", "''") & "'")
        End If
    End Sub

End Class
