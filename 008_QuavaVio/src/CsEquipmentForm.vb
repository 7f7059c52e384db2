' Lets the user choose one catalogue item of the kind set by ObjectType, edit its stored symbol
' and colour, and place a copy of it as a symbol in the active document. Load maps the kind to a
' connection, tables, symbol folder and setting name. It then fills the category list (accessories
' only), the manufacturers and the items in that order, each list filtered by the value selected
' in the one before. While cancelEvents is set, change handlers neither save settings nor reload.
' Selecting a row loads a new data object into currItem, which the symbol, colour and OK handlers
' all work on.
Imports ADODB

''' <summary>
''' Picks a filter, transformer, drainage equipment item or accessory from its database by
''' manufacturer, remembers the last choice and hands its symbol to the drawing for placement. The
''' caller sets ObjectType (and AccessoryType for accessories) before the form loads; these choose
''' the connection, tables, data class, symbol folder and the Last... settings.
''' </summary>
Public Class CsEquipmentForm

    Public ObjectType As CsDataObjectType
    ''' <summary>
    ''' Its numeric value indexes the connections in iConn, lConn, liConn, dConn order, and its name
    ''' builds the symbol folder and the setting names.
    ''' </summary>
    Public AccessoryType As CsAccessoryType

    Private cancelEvents As Boolean
    ' A CsFilter, CsTransformer, CsDrainageEquipment or CsAccessory.
    Private currItem As Object
    ''' <summary>
    ''' Created once with the form and closed with it; row selection and the checkbox only show or
    ''' hide it.
    ''' </summary>
    Private flForm As New CsFlowLossForm
    Private conn As Connection
    Private itemTable As String
    Private manufacturerTable As String
    ' Also the form's title and help keyword.
    Private symbolFolder As String
    ' The middle of the settings' names: Last{name}, Last{name}Manufacturer, Last{name}Category.
    Private settingName As String

    ''' <summary>
    ''' Reaches a Settings property by name through late binding: settingName "Filter" with part
    ''' "Manufacturer" reads LastFilterManufacturer, and part "" reads LastFilter. A name with no
    ''' matching property fails at run time.
    ''' </summary>
    Private Property lastSetting(ByVal part As String) As String
        Get
            Return CallByName(csApp.Settings, "Last" & settingName & part, CallType.Get)
        End Get
        Set(ByVal value As String)
            CallByName(csApp.Settings, "Last" & settingName & part, CallType.Let, value)
        End Set
    End Property

    Private Sub CsEquipmentForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case ObjectType
            Case CsDataObjectType.CsFilter
                conn = iConn : itemTable = "Filters" : manufacturerTable = "FilterManufacturers"
                symbolFolder = "Filters" : settingName = "Filter"
            Case CsDataObjectType.CsTransformer
                conn = liConn : itemTable = "Transformers" : manufacturerTable = "TransformerManufacturers"
                symbolFolder = "Transformers" : settingName = "Transformer"
            Case CsDataObjectType.CsDrainageEquipment
                conn = dConn : itemTable = "Equipment" : manufacturerTable = "EquipmentManufacturers"
                symbolFolder = "Drainage Equipment" : settingName = "DrainageEquipment"
            Case CsDataObjectType.CsAccessory
                ' The tables follow the category (see loadManufacturers).
                conn = {iConn, lConn, liConn, dConn}(AccessoryType)
                ' For example, AccessoryType Irrigation gives the folder "Irrigation Accessories"
                ' and settings such as LastIrrigationAccessoryCategory.
                symbolFolder = AccessoryType.ToString & " Accessories" : settingName = AccessoryType.ToString & "Accessory"
        End Select
        Text = symbolFolder
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, symbolFolder)
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the list.
        cancelEvents = True
        symbolBrowser.SymbolPath = csApp.Path & "\Symbols\" & symbolFolder
        ' Only filters have a flow/loss curve.
        chkShowFlowLoss.Visible = (ObjectType = CsDataObjectType.CsFilter)
        chkShowFlowLoss.Checked = csApp.Settings.ShowFlowLossOnSelect
        If ObjectType = CsDataObjectType.CsAccessory Then loadCategories()
        ' Only irrigation accessories have more than one category to choose from.
        If cmbCategory.Items.Count < 2 Then
            lblCategory.Visible = False
            cmbCategory.Visible = False
            ' Shrinks the panel by the distance between the tops of the category and manufacturer
            ' combos, the height of the hidden row.
            SfPanel1.Height -= cmbCategory.Top - cmbManufacturers.Top
        End If
        loadManufacturers()
        loadItems()
        cancelEvents = False
        ' Column width is the list width less a scrollbar, so the single column fits the visible
        ' area.
        lvMain.Columns(0).Width = lvMain.Width - ScrollbarWidth()
        lvMain.Focus()
    End Sub

    Private Sub CsEquipmentForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
        flForm.Close()
    End Sub

    Private Sub CsEquipmentForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If flForm.Visible Then flForm.SetLocation(Me)
    End Sub

    Private Sub loadCategories()
        If AccessoryType = CsAccessoryType.Irrigation Then
            addComboItem(cmbCategory, "Controllers", CsAccessoryCategory.IrrController)
            addComboItem(cmbCategory, "Isolation Valves", CsAccessoryCategory.IrrIsolationValve)
            addComboItem(cmbCategory, "Quick Couplers", CsAccessoryCategory.IrrQuickCoupler)
            addComboItem(cmbCategory, "Miscellaneous", CsAccessoryCategory.IrrMisc)
        Else
            ' LandMisc, LightMisc and DrainageMisc follow the Landscape, Lighting, Drainage order.
            addComboItem(cmbCategory, "Accessories", CType(CsAccessoryCategory.LandMisc + AccessoryType - CsAccessoryType.Landscape, CsAccessoryCategory))
        End If
        ' Starts on the first category, then switches to the one whose number, as text, matches
        ' the saved setting; with no match the first one stays.
        cmbCategory.SelectedIndex = 0
        For i As Integer = 0 To cmbCategory.Items.Count - 1
            If CStr(CInt(cmbCategory.Items(i).Value)) = lastSetting("Category") Then cmbCategory.SelectedIndex = i
        Next
    End Sub

    ''' <summary>
    ''' A new, empty data object of the form's kind; an accessory gets its type and category.
    ''' </summary>
    Private Function newItem() As Object
        Select Case ObjectType
            Case CsDataObjectType.CsFilter
                Return New CsFilter
            Case CsDataObjectType.CsTransformer
                Return New CsTransformer
            Case CsDataObjectType.CsDrainageEquipment
                Return New CsDrainageEquipment
            Case Else
                Dim acc As New CsAccessory
                acc.Type = AccessoryType
                ' Reads the selected category, so for accessories loadCategories must run before
                ' this is called.
                acc.Category = cmbCategory.SelectedItem.Value
                Return acc
        End Select
    End Function

    Private Sub loadManufacturers()
        Dim rs As New Recordset
        cmbManufacturers.Items.Clear()
        If ObjectType = CsDataObjectType.CsAccessory Then
            ' The accessory's type and category decide which tables it uses, which is why the
            ' tables are recomputed here on every category change.
            Dim acc As CsAccessory = newItem()
            itemTable = acc.TableName
            manufacturerTable = acc.ManufacturerTableName
        End If
        ' Opened forward-only and read-only, as fillComboFromRecords only reads through it once.
        rs.Open("SELECT Key, Name FROM " & manufacturerTable & " ORDER BY Name ASC", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        fillComboFromRecords(cmbManufacturers, rs, "Name", lastSetting("Manufacturer"))
    End Sub

    Private Sub loadItems()
        lvMain.Items.Clear()
        If cmbManufacturers.SelectedIndex < 0 Then Exit Sub
        Dim rs As Recordset = OpenQuery(conn, "SELECT Key, Description FROM " & itemTable & " WHERE ManufacturerKey = ? ORDER BY Description ASC", cmbManufacturers.SelectedItem.Value)
        While Not rs.EOF
            Dim item As ListViewItem = lvMain.Items.Add(rs.Fields("Description").Value)
            item.Tag = CStr(rs.Fields("Key").Value)
            ' Selecting the last placed item loads it through lvMain_SelectedIndexChanged.
            If CStr(item.Tag) = lastSetting("") Then
                item.Selected = True
                item.EnsureVisible()
            End If
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
        If Not cancelEvents Then
            lastSetting("Category") = CStr(CInt(cmbCategory.SelectedItem.Value))
            ' Suppresses the manufacturer combo's handler while it is refilled, so it neither
            ' overwrites the saved manufacturer nor reloads items a second time; loadItems runs
            ' once explicitly.
            cancelEvents = True
            loadManufacturers()
            loadItems()
            cancelEvents = False
        End If
    End Sub

    Private Sub cmbManufacturers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If Not cancelEvents Then
            lastSetting("Manufacturer") = cmbManufacturers.SelectedItem.Value
            loadItems()
        End If
    End Sub

    Private Sub lvMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMain.SelectedIndexChanged
        ' Cleared first so that an empty selection or a failed LoadRecord disables the properties
        ' panel and hides the flow/loss window.
        currItem = Nothing
        If lvMain.SelectedItems.Count > 0 Then
            Dim item As Object = newItem()
            If item.LoadRecord(CStr(lvMain.SelectedItems(0).Tag)) Then currItem = item
        End If
        sfPanelProperties.Enabled = currItem IsNot Nothing
        If currItem Is Nothing Then
            flForm.Visible = False
            Exit Sub
        End If
        ' The flow/loss window is shown only for filters and only when the user opted in; it is
        ' repositioned beside this form each time.
        If ObjectType = CsDataObjectType.CsFilter And chkShowFlowLoss.Checked Then
            flForm.Performance = currItem.Performance
            flForm.Show()
            flForm.SetLocation(Me)
        Else
            flForm.Visible = False
        End If
        symbolBrowser.Symbol = currItem.Symbol
        Dim c As System.Windows.Media.Color = currItem.Color
        lblColor.BackColor = convColor(c)
    End Sub

    Private Sub symbolBrowser_SymbolChanged() Handles symbolBrowser.SymbolChanged
        ' Writes the new symbol straight to the catalogue record, so later placements of this item
        ' use it too.
        If Not cancelEvents And currItem IsNot Nothing Then
            currItem.Symbol = symbolBrowser.Symbol
            currItem.SaveRecord()
        End If
    End Sub

    Private Sub lblColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblColor.Click
        Dim obj As Object = GetColorFromDialog(currItem.Color)
        ' Only a Color result is stored.
        If obj IsNot Nothing AndAlso obj.GetType.Name = "Color" Then
            currItem.Color = obj
            lblColor.BackColor = convColor(CType(obj, System.Windows.Media.Color))
            ' Saving the record makes the colour the item's stored default, as with the symbol.
            currItem.SaveRecord()
        End If
    End Sub

    Private Sub chkShowFlowLoss_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowFlowLoss.CheckedChanged
        If Not cancelEvents Then
            csApp.Settings.ShowFlowLossOnSelect = chkShowFlowLoss.Checked
            If Not chkShowFlowLoss.Checked Then flForm.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The symbol scale setting of the form's kind, in feet. The scales are indexed by data object
    ''' type: irrigation by the type itself (filters, and accessories of every database), lighting
    ''' from the fixture (0, so the transformer is 1), drainage from the equipment (0).
    ''' </summary>
    Private Function symbolScale() As Double
        Select Case ObjectType
            Case CsDataObjectType.CsTransformer
                ' Worked example: with CsFixture at 0 and CsTransformer at 1, this reads index 1
                ' of the lighting scales.
                Return csApp.Settings.SymbolScaleLighting(CsDataObjectType.CsTransformer - CsDataObjectType.CsFixture)
            Case CsDataObjectType.CsDrainageEquipment
                Return csApp.Settings.SymbolScaleDrainage(0)
            Case Else
                ' Filters and all accessories use their data object type number directly as the
                ' index.
                Return csApp.Settings.SymbolScaleIrrigation(ObjectType)
        End Select
    End Function

    ''' <summary>
    ''' Clone is Friend on filters and accessories, out of late binding's reach, so it is called
    ''' on the typed item.
    ''' </summary>
    Private Function cloneItem() As Object
        Select Case ObjectType
            Case CsDataObjectType.CsFilter
                Return CType(currItem, CsFilter).Clone
            Case CsDataObjectType.CsTransformer
                Return CType(currItem, CsTransformer).Clone
            Case CsDataObjectType.CsDrainageEquipment
                Return CType(currItem, CsDrainageEquipment).Clone
            Case Else
                Return CType(currItem, CsAccessory).Clone
        End Select
    End Function

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If currItem Is Nothing Then
            MsgBox("You must select an item for placement.")
        ElseIf csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document for placement.")
        Else
            ' Saving the key lets loadItems reselect this row the next time the form opens.
            lastSetting("") = currItem.Key
            ' The placed symbol gets the clone, so later symbol or colour edits here change
            ' currItem, not the placed object.
            Dim newObj As Object = cloneItem()
            ' The path is built from the symbol folder and the item's symbol name, e.g.
            ' Symbols\Filters\name.ixrorio under the application path.
            Dim sym As New CsSymbolReference(csApp.ActiveDocument, csApp.Path & "\Symbols\" & symbolFolder & "\" & currItem.Symbol & ".ixrorio", False)
            ' With a symbol file that yields no entities nothing is placed, yet the key is still
            ' saved and the form still closes.
            If sym.Entities.Count > 0 Then
                ' Data object and symbol reference point at each other, so either can be reached
                ' from the other.
                sym.DataObject = newObj
                newObj.SymbolReference = sym
                ' Colour is set explicitly from the item rather than inherited from the layer.
                sym.Color.Inherited = False
                sym.Color.Color = newObj.Color
                ' The scale setting is in feet and is converted to the document's units.
                sym.Scale = convFeetToUnits(symbolScale())
                ' Any current entity is cleared before the symbol is handed over for placement in
                ' symbol mode.
                csApp.ActiveDocument.ClearCurrentEntity()
                csApp.placeEntity(sym, CsMode.Symbol)
            End If
            Me.Close()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
