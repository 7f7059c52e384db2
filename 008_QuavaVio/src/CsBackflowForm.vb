''' <summary>
''' Lets the user pick a backflow device from a database catalog and arms the active document to
''' place it as a symbol. Load fills the manufacturer combo first, then the device list for that
''' manufacturer under the visibility filter. Selecting a list item loads a CsBackflow into
''' currBackflow. That record drives the symbol, color and inlet display and, optionally, a
''' companion flow-loss window. Symbol, color and Visible-checkbox edits are written back to the
''' database as soon as they are made. OK clones the record and hands it to the document as the
''' current symbol entity.
''' </summary>
Public Class CsBackflowForm

    ''' <summary>
    ''' True only during Load, so the combo, checkbox, filter, symbol and item-check handlers ignore
    ''' the control changes Load makes itself.
    ''' </summary>
    Private cancelEvents As Boolean
    ''' <summary>
    ''' Record behind the selected list item; Nothing when the selection is cleared, which OK treats
    ''' as no backflow chosen.
    ''' </summary>
    Private currBackflow As CsBackflow
    ''' <summary>
    ''' Created with this form and closed in FormClosing; shown beside this form only while
    ''' chkShowFlowLoss is checked.
    ''' </summary>
    Private flForm As New CsFlowLossForm

    ''' <summary>
    ''' Any exception while showing or positioning the flow-loss window just hides it, so the
    ''' symbol, color and inlet fields below are still updated.
    ''' </summary>
    Private Sub setBackflow()
        If chkShowFlowLoss.Checked Then
            Try
                flForm.Visible = True
                flForm.Performance = currBackflow.Performance
                flForm.Show()
                flForm.SetLocation(Me)
            Catch ex As Exception
                flForm.Visible = False
            End Try
        Else
            flForm.Visible = False
        End If
        symbolBrowser.Symbol = currBackflow.Symbol
        lblColor.BackColor = convColor(currBackflow.Color)
        ' Inlet size and type are indexes into the modData lookup arrays; the label joins the two
        ' looked-up strings with a space.
        lblInlet.Text = modData.iSizes(currBackflow.InletSize) & " " & modData.iTypes(currBackflow.InletType)


    End Sub

    Private Sub IsBackflowForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
        flForm.Close()
    End Sub

    Private Sub IsBackflowForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Backflow Devices")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)
        ' Filter and checkbox values come from settings while events are suppressed, so their
        ' handlers neither write them back nor reload the list; loadBackflows is then called once,
        ' after manufacturers, because it reads the manufacturer selection.
        cancelEvents = True
        cmbFilterType.SelectedIndex = csApp.Settings.BackflowFilterType
        symbolBrowser.SymbolPath = csApp.Path & "\Symbols\Backflow"
        chkShowFlowLoss.Checked = csApp.Settings.ShowFlowLossOnSelect
        SetUnits(csApp.Units)
        Call loadManufacturers()
        Call loadBackflows()
        cancelEvents = False
        ' The single column fills the list width minus the scrollbar, so no horizontal scrollbar
        ' appears.
        lvMain.Columns.Item(0).Width = lvMain.Width - ScrollbarWidth()
        lvMain.Focus()
    End Sub

    ''' <summary>
    ''' Keeps the flow-loss window following this form as it moves; positioning errors are ignored.
    ''' </summary>
    Private Sub CsBackflowForm_LocationChanged(sender As Object, e As EventArgs) Handles MyBase.LocationChanged
        Try
            If flForm.Visible Then
                flForm.SetLocation(Me)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetUnits(ByVal unitType As CsUnits)
    End Sub

    ''' <summary>
    ''' Each combo item carries the manufacturer Key. The last-used key from settings is
    ''' preselected, falling back to the first item; an empty table leaves no selection.
    ''' </summary>
    Private Sub loadManufacturers()
        Dim rs = New ADODB.Recordset()
        Dim sSQL As String

        sSQL = "SELECT * FROM BackflowManufacturers ORDER BY Name ASC"
        rs.Open(sSQL, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            addComboItem(cmbManufacturers, rs.Fields("Name").Value, rs.Fields("Key").Value)
            If CStr(rs.Fields("Key").Value) = csApp.Settings.LastBackflowManufacturer Then
                cmbManufacturers.SelectedIndex = cmbManufacturers.Items.Count - 1
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        If cmbManufacturers.Items.Count > 0 And cmbManufacturers.SelectedIndex < 0 Then
            cmbManufacturers.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list for the selected manufacturer, or leaves it empty when none is selected;
    ''' each item's Tag holds the record Key and its checkbox mirrors the Visible column.
    ''' </summary>
    Private Sub loadBackflows()
        Dim rs = New ADODB.Recordset()
        Dim sSQL As String
        Dim sManKey As String
        Dim lvItem As ListViewItem

        lvMain.Items.Clear()
        If cmbManufacturers.SelectedIndex >= 0 Then
            sManKey = cmbManufacturers.SelectedItem.Value
        Else
            Exit Sub
        End If

        ' Filter index 0 lists every device; any other index lists only rows with Visible = TRUE.
        If cmbFilterType.SelectedIndex = 0 Then
            ' Quotes in the key are doubled so it stays one SQL literal, e.g. a'b becomes 'a''b'.
            sSQL = "SELECT Key, Description, Visible FROM Backflows WHERE ManufacturerKey = '" & Replace(sManKey, "'", "''") & "' ORDER BY Description ASC"
        Else
            sSQL = "SELECT Key, Description, Visible FROM Backflows WHERE ManufacturerKey = '" & Replace(sManKey, "'", "''") & "' AND Visible = TRUE ORDER BY Description ASC"
        End If
        rs.Open(sSQL, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        While Not rs.EOF
            lvItem = lvMain.Items.Add(rs.Fields("Description").Value)
            lvItem.Tag = CStr(rs.Fields("Key").Value)
            ' The last-placed device is reselected and scrolled into view, so its properties
            ' appear without a click.
            If CStr(lvItem.Tag) = csApp.Settings.LastBackflow Then
                lvItem.Selected = True
                lvItem.EnsureVisible()
            End If
            ' Outside Load, setting Checked raises ItemCheck, which writes the same Visible value
            ' back.
            If rs.Fields("Visible").Value Then
                lvItem.Checked = True
            Else
                lvItem.Checked = False
            End If
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Private Sub cmbManufacturers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.LastBackflowManufacturer = cmbManufacturers.SelectedItem.Value
            Call loadBackflows()
        End If
    End Sub

    ''' <summary>
    ''' A fresh CsBackflow is loaded for each selection; a failed LoadRecord disables the properties
    ''' panel and hides the flow-loss window.
    ''' </summary>
    Private Sub lvMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMain.SelectedIndexChanged
        If lvMain.SelectedItems.Count > 0 Then
            currBackflow = New CsBackflow()
            If currBackflow.LoadRecord(lvMain.SelectedItems(0).Tag) Then
                sfPanelProperties.Enabled = True
                setBackflow()
            Else
                sfPanelProperties.Enabled = False
                flForm.Visible = False
            End If
        Else
            currBackflow = Nothing
            sfPanelProperties.Enabled = False
            flForm.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Symbol changes are saved to the record immediately.
    ''' </summary>
    Private Sub symbolBrowser_SymbolChanged() Handles symbolBrowser.SymbolChanged
        If Not cancelEvents And Not currBackflow Is Nothing Then
            currBackflow.Symbol = symbolBrowser.Symbol
            currBackflow.SaveRecord()
        End If
    End Sub

    Private Sub lblColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblColor.Click
        Dim result

        result = GetColorFromDialog(currBackflow.Color)
        If Not result Is Nothing Then
            ' Only a result whose type name is Color is applied and saved; anything else leaves
            ' the record unchanged.
            If result.GetType().Name = "Color" Then
                currBackflow.Color = result
                lblColor.BackColor = convColor(currBackflow.Color)
                currBackflow.SaveRecord()
            End If
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim sym As CsSymbolReference
        Dim newBackflow As CsBackflow

        ' Remembers the chosen key for the next visit even if placement then fails for lack of a
        ' document.
        If Not currBackflow Is Nothing Then
            csApp.Settings.LastBackflow = currBackflow.Key
            If Not csApp.ActiveDocument Is Nothing Then
                newBackflow = currBackflow.Clone
                ' Symbol file path is the app path, the Symbols\Backflow folder and the record's
                ' symbol name with the .ixrorio extension.
                sym = New CsSymbolReference(csApp.ActiveDocument, csApp.Path & "\Symbols\Backflow\" & currBackflow.Symbol & ".ixrorio", False)
                ' If the symbol yields no entities nothing is armed, but the dialog still closes.
                If sym.Entities.Count > 0 Then
                    ' The clone, not currBackflow, becomes the symbol's data object, so the placed
                    ' symbol has its own copy.
                    sym.DataObject = newBackflow
                    newBackflow.SymbolReference = sym
                    sym.Color.Inherited = False
                    sym.Color.Color = newBackflow.Color
                    ' Symbol scale is stored in feet in settings and converted to document units.
                    sym.Scale = convFeetToUnits(csApp.Settings.SymbolScaleIrrigation(CsDataObjectType.CsBackflow))
                    csApp.ActiveDocument.ClearCurrentEntity()
                    ' The flag is raised only while CurrEntity and Mode are assigned and lowered
                    ' right after.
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
            MsgBox("You must select a backflow for placement.")
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub chkShowFlowLoss_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowFlowLoss.CheckedChanged
        If Not cancelEvents Then
            csApp.Settings.ShowFlowLossOnSelect = chkShowFlowLoss.Checked
            ' Unchecking hides the window at once; checking takes effect at the next selection
            ' through setBackflow.
            If Not chkShowFlowLoss.Checked Then flForm.Visible = False
        End If
    End Sub

    Private Sub cmbFilterType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilterType.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.BackflowFilterType = sender.SelectedIndex
            loadBackflows()
        End If

    End Sub

    Private Sub lvMain_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvMain.ItemCheck
        Dim value As String

        ' ItemCheck fires before the state changes, so e.NewValue, not the item's Checked, decides
        ' the value written.
        If Not cancelEvents Then
            If e.NewValue = CheckState.Checked Then
                value = "TRUE"
            Else
                value = "FALSE"
            End If
            iConn.Execute("UPDATE Backflows SET Visible = " & value & " WHERE Key = '" & Replace(CStr(lvMain.Items(e.Index).Tag), "'", "''") & "'")
        End If
    End Sub

End Class
