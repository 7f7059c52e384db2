''' <summary>
''' Options, one page per item of the Tools > Options menu. The General, Irrigation, Landscape,
''' Lighting, Drainage and Dimensions pages edit csApp.Settings: each shows the settings whose
''' Category is the page's text (csApp saves them when it closes). Layer Linear Lengths edits the
''' Layers table, whose enabled rows price the length drawn on the layer of that name in the
''' material estimate (CsReportWorker). The Language page lists every report caption
''' (csApp.LanguageSettings) for editing. Layers and captions are saved when the window closes.
''' </summary>
Public Class CsOptions

    Private ReadOnly layers As New DataTable

    Private Sub CsOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        For Each pg As PropertyGrid In {pgGeneral, pgIrrigation, pgLandscape, pgLighting, pgDrainage, pgDimensions}
            pg.BrowsableAttributes = New ComponentModel.AttributeCollection(New ComponentModel.CategoryAttribute(pg.Parent.Text))
            pg.SelectedObject = csApp.Settings
        Next
        loadLayers()
        pgLanguage.SelectedObject = csApp.LanguageSettings
    End Sub

    Private Sub CsOptions_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
        saveLayers()
        csApp.LanguageSettings.Save()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub loadLayers()
        layers.Columns.Add("Key", GetType(String))
        layers.Columns.Add("Name", GetType(String)).DefaultValue = ""
        layers.Columns.Add("Enabled", GetType(Boolean)).DefaultValue = True
        For Each code As String In {"PartNumber", "EquipmentCode", "SupplierCode"}
            layers.Columns.Add(code, GetType(String)).DefaultValue = ""
        Next
        For Each price As String In {"ListPrice", "DiscountRate", "LaborRate"}
            layers.Columns.Add(price, GetType(Double)).DefaultValue = 0.0
        Next

        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT * FROM Layers ORDER BY Name ASC")
        Do While Not rs.EOF
            layers.Rows.Add((From column As DataColumn In layers.Columns Select rs.Fields(column.ColumnName).Value).ToArray())
            rs.MoveNext()
        Loop
        rs.Close()
        layers.AcceptChanges()

        dgvLayers.DataSource = layers
        dgvLayers.Columns("Key").Visible = False
    End Sub

    ''' <summary>
    ''' When any row was added, changed or deleted, the table is written again from the grid; a
    ''' new row gets a Guid key (not generateRandomString, which repeats within one millisecond).
    ''' </summary>
    Private Sub saveLayers()
        dgvLayers.EndEdit()
        BindingContext(layers).EndCurrentEdit()
        If layers.GetChanges() Is Nothing Then Return

        ExecuteQuery(iConn, "DELETE FROM Layers")
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Layers", iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        For Each row As DataRow In layers.Rows
            If row.RowState = DataRowState.Deleted Then Continue For
            If IsDBNull(row("Key")) Then row("Key") = Guid.NewGuid.ToString()
            rs.AddNew()
            For Each column As DataColumn In layers.Columns
                rs.Fields(column.ColumnName).Value = row(column)
            Next
            rs.Update()
        Next
        rs.Close()
    End Sub

End Class
