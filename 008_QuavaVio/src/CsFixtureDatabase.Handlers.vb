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
        ' Filling the lists raises the grids' change events: they neither write to the database
        ' nor overwrite the last fixture while the lists are filled.
        cancelEvents = True
        cancelConfigSelection = True
        fillCombo(cmbManufacturers, "LightingManufacturers", csApp.Settings.LastFixtureManufacturer)
        fillCombo(cmbCategories, "FixtureCategories", csApp.Settings.LastFixtureCategory)
        loadFixtureBases()
        loadFixtures()
        cancelConfigSelection = False
        cancelEvents = False
        If cmbManufacturers.SelectedIndex >= 0 Then loadLamps()
        setFixtureControls()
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
        dgFixtureBases.Rows.Clear()
        If cmbManufacturers.SelectedIndex < 0 Or cmbCategories.SelectedIndex < 0 Then Exit Sub
        Dim rs As ADODB.Recordset = OpenQuery(liConn, "SELECT * FROM FixtureBases WHERE ManufacturerKey = ? AND CategoryKey = ? ORDER BY Description ASC",
                                              cmbManufacturers.SelectedItem.Value, cmbCategories.SelectedItem.Value)
        While Not rs.EOF
            Dim row As DataGridViewRow = dgFixtureBases.Rows(dgFixtureBases.Rows.Add(rs.Fields("BasePartNumber").Value, rs.Fields("Description").Value))
            row.Tag = CStr(rs.Fields("Key").Value)
            If CStr(row.Tag) = csApp.Settings.LastFixtureBase Then dgFixtureBases.CurrentCell = row.Cells(0)
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    ''' <summary>
    ''' The fixtures (configurations) of the selected base: part number, description, lamps, lamp
    ''' included, lamp part number (column 4) and the arrow that opens the lamp list. Each row's
    ''' Tag is the fixture key.
    ''' </summary>
    Private Sub loadFixtures()
        dgFixtures.Rows.Clear()
        If dgFixtureBases.CurrentRow Is Nothing Then Exit Sub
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
    End Sub

End Class
