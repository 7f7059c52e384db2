''' <summary>
''' Opening and closing the fixture database: the lists are filled from the lighting database,
''' reselecting the last manufacturer, category, base and fixture used.
''' </summary>
Partial Public Class CsFixtureDatabase

    Private Sub CsFixtureDatabase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Fixtures")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)
        downArrowBitmap = ScaleBitmap(My.Resources.LayerImages.DownArrow, DpiScaleFactor / 2)
        symbolBrowser.SymbolPath = csApp.Path & "\Symbols\Fixtures"
        ' Filling the lists raises the combos' change events: they neither write to the settings
        ' nor reload the grids while the lists are filled.
        cancelEvents = True
        fillCombo(cmbManufacturers, "LightingManufacturers", csApp.Settings.LastFixtureManufacturer)
        fillCombo(cmbCategories, "FixtureCategories", csApp.Settings.LastFixtureCategory)
        cancelEvents = False
        refreshBases()
        If cmbManufacturers.SelectedIndex >= 0 Then loadLamps()
    End Sub

    Private Sub CsFixtureDatabase_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
        If lampForm IsNot Nothing Then lampForm.Close()
    End Sub

    ''' <summary>Lists a Key/Name table by name; the saved key is reselected, else the first row.</summary>
    Private Sub fillCombo(ByVal cmb As ComboBox, ByVal table As String, ByVal lastKey As String)
        Dim rs As ADODB.Recordset = OpenQuery(liConn, "SELECT [Key], Name FROM " & table & " ORDER BY Name ASC")
        cmb.Items.Clear()
        fillComboFromRecords(cmb, rs, "Name", lastKey)
    End Sub

    ''' <summary>The bases of the chosen manufacturer and category; each row's Tag is its key.</summary>
    Private Sub loadFixtureBases()
        ' Adding rows moves the grid's selection: the selection handler waits for the full list.
        cancelBaseSelection = True
        dgFixtureBases.Rows.Clear()
        cancelBaseSelection = False
        If cmbManufacturers.SelectedIndex < 0 Or cmbCategories.SelectedIndex < 0 Then Exit Sub
        cancelBaseSelection = True
        Dim rs As ADODB.Recordset = OpenQuery(liConn, "SELECT * FROM FixtureBases WHERE ManufacturerKey = ? AND CategoryKey = ? ORDER BY Description ASC",
                                              cmbManufacturers.SelectedItem.Value, cmbCategories.SelectedItem.Value)
        While Not rs.EOF
            Dim row As DataGridViewRow = dgFixtureBases.Rows(dgFixtureBases.Rows.Add(rs.Fields("BasePartNumber").Value, rs.Fields("Description").Value))
            row.Tag = CStr(rs.Fields("Key").Value)
            If CStr(row.Tag) = csApp.Settings.LastFixtureBase Then dgFixtureBases.CurrentCell = row.Cells(0)
            rs.MoveNext()
        End While
        rs.Close()
        cancelBaseSelection = False
    End Sub

    ''' <summary>
    ''' The fixtures (configurations) of the selected base: part number, description, lamps, lamp
    ''' included, lamp part number (column 4) and the arrow that opens the lamp list. Each row's
    ''' Tag is the fixture key.
    ''' </summary>
    Private Sub loadFixtures()
        ' The rows added pass through the selection handler: they don't replace the last fixture.
        cancelConfigSelection = True
        dgFixtures.Rows.Clear()
        cancelConfigSelection = False
        If dgFixtureBases.CurrentRow Is Nothing Then Exit Sub
        cancelConfigSelection = True
        Dim rs As ADODB.Recordset = OpenQuery(liConn, "SELECT Fixtures.*, Lamps.PartNumber AS LampPartNumber FROM Fixtures LEFT JOIN Lamps ON Fixtures.LampKey = Lamps.[Key] WHERE FixtureBaseKey = ? ORDER BY Fixtures.Description ASC",
                                              dgFixtureBases.CurrentRow.Tag)
        While Not rs.EOF
            Dim row As DataGridViewRow = dgFixtures.Rows(dgFixtures.Rows.Add(rs.Fields("PartNumber").Value, rs.Fields("Description").Value, CStr(rs.Fields("NumberOfLamps").Value),
                                                                               CBool(rs.Fields("LampIncluded").Value), If(IsDBNull(rs.Fields("LampPartNumber").Value), "", rs.Fields("LampPartNumber").Value), downArrowBitmap))
            row.Tag = CStr(rs.Fields("Key").Value)
            If CStr(row.Tag) = csApp.Settings.LastFixture Then dgFixtures.CurrentCell = row.Cells(0)
            rs.MoveNext()
        End While
        rs.Close()
        cancelConfigSelection = False
    End Sub

    ''' <summary>Lists the bases of the chosen manufacturer and category and shows the selected one.</summary>
    Private Sub refreshBases()
        loadFixtureBases()
        showBase()
    End Sub

    ''' <summary>The fixtures of the selected base, and its symbol and colour.</summary>
    Private Sub showBase()
        cancelEvents = True
        loadFixtures()
        If dgFixtureBases.CurrentRow IsNot Nothing Then
            Dim rs As ADODB.Recordset = OpenQuery(liConn, "SELECT Symbol, Color FROM FixtureBases WHERE [Key] = ?", baseKey())
            If Not rs.EOF Then
                symbolBrowser.Symbol = Convert.ToString(rs.Fields("Symbol").Value)
                lblColor.BackColor = convColor(convStringToMediaColor(Convert.ToString(rs.Fields("Color").Value)))
            End If
            rs.Close()
        End If
        cancelEvents = False
        setFixtureControls()
    End Sub

    Private Function baseKey() As String
        Return If(dgFixtureBases.CurrentRow Is Nothing, Nothing, CStr(dgFixtureBases.CurrentRow.Tag))
    End Function

    Private Sub cmbManufacturers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If cancelEvents OrElse cmbManufacturers.SelectedIndex < 0 Then Exit Sub
        csApp.Settings.LastFixtureManufacturer = cmbManufacturers.SelectedItem.Value
        refreshBases()
        loadLamps()
    End Sub

    Private Sub cmbCategories_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCategories.SelectedIndexChanged
        If cancelEvents OrElse cmbCategories.SelectedIndex < 0 Then Exit Sub
        csApp.Settings.LastFixtureCategory = cmbCategories.SelectedItem.Value
        refreshBases()
    End Sub

    Private Sub dgFixtureBases_SelectionChanged(sender As Object, e As EventArgs) Handles dgFixtureBases.SelectionChanged
        If cancelEvents OrElse cancelBaseSelection OrElse dgFixtureBases.CurrentRow Is Nothing Then Exit Sub
        csApp.Settings.LastFixtureBase = baseKey()
        showBase()
    End Sub

    ''' <summary>The base's part number (column 0) and description (column 1) are edited in the grid.</summary>
    Private Sub dgFixtureBases_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgFixtureBases.CellValueChanged
        If cancelEvents OrElse cancelBaseSelection OrElse e.RowIndex < 0 Then Exit Sub
        Dim row As DataGridViewRow = dgFixtureBases.Rows(e.RowIndex)
        Dim column As String = If(e.ColumnIndex = 0, "BasePartNumber", "Description")
        ExecuteQuery(liConn, "UPDATE FixtureBases SET " & column & " = ? WHERE [Key] = ?", Convert.ToString(row.Cells(e.ColumnIndex).Value), CStr(row.Tag))
    End Sub

    ''' <summary>The symbol and colour belong to the base: every fixture of it is placed with them.</summary>
    Private Sub symbolBrowser_SymbolChanged() Handles symbolBrowser.SymbolChanged
        If cancelEvents OrElse baseKey() Is Nothing Then Exit Sub
        ExecuteQuery(liConn, "UPDATE FixtureBases SET Symbol = ? WHERE [Key] = ?", symbolBrowser.Symbol, baseKey())
    End Sub

    Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblColor.Click
        If baseKey() Is Nothing Then Exit Sub
        Dim c As System.Nullable(Of System.Windows.Media.Color) = GetColorFromDialog2(convColor(lblColor.BackColor))
        If Not c.HasValue Then Exit Sub
        lblColor.BackColor = convColor(c.Value)
        ExecuteQuery(liConn, "UPDATE FixtureBases SET Color = ? WHERE [Key] = ?", convColorToString(c.Value), baseKey())
    End Sub

#Region "Manufacturers and categories"

    ''' <summary>Relisting selects the given key, which raises the combo's change and reloads the grids.</summary>
    Private Sub btnAddName_Click(sender As Object, e As EventArgs) Handles btnAddManufacturer.Click, btnAddCategory.Click
        Dim isMfr As Boolean = sender Is btnAddManufacturer
        Dim title As String = If(isMfr, "Manufacturer", "Fixture Category")
        Dim newName As String = InputBox(title & " Name: ", "New " & title, "New " & title)
        If newName = "" Then Exit Sub
        Dim key As String = If(isMfr, "LMF", "FCT") & generateRandomString(12)
        ExecuteQuery(liConn, "INSERT INTO " & nameTable(isMfr) & " ([Key], Name) VALUES (?, ?)", key, newName)
        fillCombo(nameCombo(isMfr), nameTable(isMfr), key)
    End Sub

    Private Sub btnRenameName_Click(sender As Object, e As EventArgs) Handles btnRenameManufacturer.Click, btnRenameCategory.Click
        Dim isMfr As Boolean = sender Is btnRenameManufacturer
        Dim cmb As ComboBox = nameCombo(isMfr)
        If cmb.SelectedIndex < 0 Then Exit Sub
        Dim newName As String = InputBox("Enter Name: ", "Edit Name", cmb.SelectedItem.Text)
        If newName = "" Then Exit Sub
        Dim key As String = cmb.SelectedItem.Value
        ExecuteQuery(liConn, "UPDATE " & nameTable(isMfr) & " SET Name = ? WHERE [Key] = ?", newName, key)
        fillCombo(cmb, nameTable(isMfr), key)
    End Sub

    ''' <summary>
    ''' A manufacturer goes with its fixtures and lamps, a category with its fixtures (of every
    ''' manufacturer).
    ''' </summary>
    Private Sub btnDeleteName_Click(sender As Object, e As EventArgs) Handles btnDeleteManufacturer.Click, btnDeleteCategory.Click
        Dim isMfr As Boolean = sender Is btnDeleteManufacturer
        Dim cmb As ComboBox = nameCombo(isMfr)
        If cmb.SelectedIndex < 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete " & If(isMfr, "this manufacturer and all of its fixtures and lamps?", "this fixture category and all of its fixtures?"), vbYesNo) <> vbYes Then Exit Sub
        Dim key As String = cmb.SelectedItem.Value
        deleteBases(If(isMfr, "ManufacturerKey", "CategoryKey"), key)
        If isMfr Then ExecuteQuery(liConn, "DELETE FROM Lamps WHERE ManufacturerKey = ?", key)
        ExecuteQuery(liConn, "DELETE FROM " & nameTable(isMfr) & " WHERE [Key] = ?", key)
        fillCombo(cmb, nameTable(isMfr), "")
        If cmb.SelectedIndex < 0 Then
            refreshBases()
            If isMfr Then dgLamps.Rows.Clear()
        End If
    End Sub

    Private Function nameTable(ByVal isMfr As Boolean) As String
        Return If(isMfr, "LightingManufacturers", "FixtureCategories")
    End Function

    Private Function nameCombo(ByVal isMfr As Boolean) As ComboBox
        Return If(isMfr, cmbManufacturers, cmbCategories)
    End Function

    ''' <summary>Deletes the bases whose column holds key, with their fixtures.</summary>
    Private Sub deleteBases(ByVal column As String, ByVal key As String)
        Dim bases As String = "SELECT [Key] FROM FixtureBases WHERE " & column & " = ?"
        ExecuteQuery(liConn, "DELETE FROM FixtureConfigurations WHERE [Key] IN (SELECT [Key] FROM Fixtures WHERE FixtureBaseKey IN (" & bases & "))", key)
        ExecuteQuery(liConn, "DELETE FROM Fixtures WHERE FixtureBaseKey IN (" & bases & ")", key)
        ExecuteQuery(liConn, "DELETE FROM FixtureBases WHERE " & column & " = ?", key)
    End Sub

#End Region

#Region "Bases and fixtures"

    ''' <summary>A new base takes the symbol and colour shown; its part number and description are edited in the grid.</summary>
    Private Sub btnAddBaseFixture_Click(sender As Object, e As EventArgs) Handles btnAddBaseFixture.Click
        If cmbManufacturers.SelectedIndex < 0 Or cmbCategories.SelectedIndex < 0 Then Exit Sub
        Dim key As String = "FBS" & generateRandomString(12)
        ExecuteQuery(liConn, "INSERT INTO FixtureBases ([Key], ManufacturerKey, CategoryKey, Description, BasePartNumber, Symbol, Color) VALUES (?, ?, ?, 'New Fixture', '', ?, ?)",
                     key, cmbManufacturers.SelectedItem.Value, cmbCategories.SelectedItem.Value, symbolBrowser.Symbol, convColorToString(convColor(lblColor.BackColor)))
        csApp.Settings.LastFixtureBase = key
        refreshBases()
    End Sub

    Private Sub btnDeleteBaseFixture_Click(sender As Object, e As EventArgs) Handles btnDeleteBaseFixture.Click
        If baseKey() Is Nothing Then Exit Sub
        If MsgBox("Are you sure you want to delete this fixture and all of its configurations?", vbYesNo) <> vbYes Then Exit Sub
        deleteBases("[Key]", baseKey())
        refreshBases()
    End Sub

    ''' <summary>
    ''' Adds a configuration of the selected base (one lamp, lamp not included) to both fixture
    ''' tables; returns its key.
    ''' </summary>
    Private Function addFixture(ByVal partNumber As String, ByVal description As String) As String
        Dim key As String = "FCF" & generateRandomString(12)
        ExecuteQuery(liConn, "INSERT INTO Fixtures ([Key], FixtureBaseKey, Description, BasePartNumber, Symbol, Color, LampIncluded, NumberOfLamps, LampKey, SymbolLabel, PartNumber, ListPrice, DiscountRate, LaborRate, EquipmentCode, SupplierCode, TiedAssembly) " &
                     "SELECT ?, [Key], ?, BasePartNumber, Symbol, Color, FALSE, 1, '', '', ?, 0, 0, 0, '', '', '' FROM FixtureBases WHERE [Key] = ?", key, description, partNumber, baseKey())
        ExecuteQuery(liConn, "INSERT INTO FixtureConfigurations ([Key], Description, LampIncluded, NumberOfLamps, LampKey, SymbolLabel, PartNumber, ListPrice, DiscountRate, LaborRate, EquipmentCode, SupplierCode, TiedAssembly) " &
                     "VALUES (?, ?, FALSE, 1, '', '', ?, 0, 0, 0, '', '', '')", key, description, partNumber)
        Return key
    End Function

    Private Sub btnAddFixture_Click(sender As Object, e As EventArgs) Handles btnAddFixture.Click
        If baseKey() Is Nothing Then Exit Sub
        csApp.Settings.LastFixture = addFixture("", "New Fixture")
        showBase()
        dgFixtures.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Adds one configuration per line of the list: its part number, and after a tab (as pasted
    ''' from a spreadsheet) its description.
    ''' </summary>
    Private Sub btnAddFixtureList_Click(sender As Object, e As EventArgs) Handles btnAddFixtureList.Click
        If baseKey() Is Nothing Then Exit Sub
        Using listForm As New CsFixtureConfigurationListForm
            If listForm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            For Each line As String In listForm.Configurations
                Dim parts() As String = line.Split(ControlChars.Tab)
                If parts(0).Trim() <> "" Then csApp.Settings.LastFixture = addFixture(parts(0).Trim(), If(parts.Length > 1, parts(1).Trim(), parts(0).Trim()))
            Next
        End Using
        showBase()
    End Sub

    Private Sub btnDeleteFixture_Click(sender As Object, e As EventArgs) Handles btnDeleteFixture.Click
        If dgFixtures.SelectedCells.Count = 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete the selected fixture configurations?", vbYesNo) <> vbYes Then Exit Sub
        Dim rows As New List(Of DataGridViewRow)
        For Each cell As DataGridViewCell In dgFixtures.SelectedCells
            If Not rows.Contains(cell.OwningRow) Then rows.Add(cell.OwningRow)
        Next
        For Each row As DataGridViewRow In rows
            ExecuteQuery(liConn, "DELETE FROM Fixtures WHERE [Key] = ?", CStr(row.Tag))
            ExecuteQuery(liConn, "DELETE FROM FixtureConfigurations WHERE [Key] = ?", CStr(row.Tag))
            dgFixtures.Rows.Remove(row)
        Next
    End Sub

#End Region

End Class
