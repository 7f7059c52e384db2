' Edits the plant library: plant categories in cmbCategory, the plants of the chosen category in
' tvMain, and the selected plant's details, all written to the database through the ADODB
' connection lConn with SQL built as strings. Selecting a tree node loads a CsPlant into
' currPlant, which the rename, copy and paste handlers then read or overwrite. The shared
' cancelEvents flag is set while the code changes controls itself, so handlers that check it
' return early. copyPlant and copyPlantSize act as an in-form clipboard: a copy handler fills one
' and the matching paste handler needs it to be set.
Imports ADODB


Partial Public Class CsPlantsForm
    Inherits System.Windows.Forms.Form

    Private Sub FormDataPlants_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LoadFormSettings(Me)

        fillBuilder.ShowHideEntityOutline = False
        fillBuilder.FormType = CsFillBuilder.CsFillFormType.Plant

        'Remove the second tab for exe versions below 4
        If My.Application.Info.Version.Major < 4 Then
            tabMain.TabPages.Remove(TabPage2)
        End If

        'Fill the form with init parameters
        cancelEvents = True
        ' Controls are loaded with cancelEvents set, so setting the filter and category selections
        ' here does not run their change handlers' extra loadPlants calls before loadPlants runs
        ' below.
        cmbFilterType.SelectedIndex = csApp.Settings.PlantFilterType
        cmbSymbolExterior.SymbolPath = csApp.Path & "\Symbols\Plant Exteriors"
        cmbSymbolInterior.SymbolPath = csApp.Path & "\Symbols\Plant Interiors"
        cmbAddMode.SelectedIndex = csApp.Settings.PlantAreaAddMode
        ' Places OK 10 pixels to the left of Close, whatever width the buttons have.
        btnOK.Left = btnClose.Left - btnOK.Width - 10
        ' The detail controls stay disabled until a plant is selected in the tree.
        enableForm(False)
        loadCategories()
        loadPlants()
        cancelEvents = False

    End Sub


    Private Sub RainCADForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveFormSettings(Me)

    End Sub


    ''' <summary>
    ''' Turns every control on the first tab, plus the plant-size controls, on or off together.
    ''' </summary>
    Private Sub enableForm(ByVal enable As Boolean)

        For Each ctrl As Control In TabPage1.Controls
            ctrl.Enabled = enable
        Next ctrl
        enablePlantSize(enable)
        ' Close is re-enabled last, because the loop above may have disabled it; this keeps the
        ' form closable.
        btnClose.Enabled = True

    End Sub


    ''' <summary>
    ''' With keepAddSize True, only adding a size stays possible: the size panel and Add are enabled
    ''' while picking, deleting and renaming sizes are disabled. With False, every size control
    ''' follows enable.
    ''' </summary>
    Private Sub enablePlantSize(ByVal enable As Boolean, Optional ByVal keepAddSize As Boolean = False)

        sfPanelSymbol.Enabled = enable
        sfPanelArea.Enabled = enable
        sfPanelFill.Enabled = enable
        Label3.Enabled = enable
        cmbSymbolType.Enabled = enable
        chkApplySize.Enabled = enable
        btnCopyPlantSize.Enabled = enable
        btnPastePlantSize.Enabled = enable
        If keepAddSize = True Then
            SfPanel4.Enabled = True
            btnAddSize.Enabled = True
            btnDeleteSize.Enabled = False
            btnRenameSize.Enabled = False
            cmbPlantSizes.Enabled = False
        Else
            SfPanel4.Enabled = enable
            btnAddSize.Enabled = enable
            btnDeleteSize.Enabled = enable
            btnRenameSize.Enabled = enable
            cmbPlantSizes.Enabled = enable
        End If
        btnClose.Enabled = True

    End Sub


    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub


    Private Sub tvMain_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvMain.AfterCheck

        ' Skipped while the code itself is setting check states.
        If cancelEvents = True Then Exit Sub

        Dim visible As String

        If e.Node.Checked = True Then
            visible = "TRUE"
        Else
            visible = "FALSE"
        End If

        ' The node's Tag holds the plant's Key; the check state becomes a literal TRUE or FALSE in
        ' the Visible column.
        lConn.Execute("UPDATE Plants SET Visible = " & visible & " WHERE Key = '" & e.Node.Tag & "'")

    End Sub

    Private Sub tvMain_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvMain.AfterSelect

        ' A fresh CsPlant is loaded from the node's key each time, so currPlant never keeps data
        ' from the previous selection.
        currPlant = New CsPlant()

        If currPlant.LoadRecord(CStr(e.Node.Tag), Nothing) = True Then
            csApp.Settings.LastPlant = CStr(e.Node.Tag)
            setPlant()
        Else
            ' On a failed load currPlant is cleared and the details are disabled, so the handlers
            ' that use currPlant work on no stale plant.
            MsgBox("Error setting plant.")
            currPlant = Nothing
            enableForm(False)
        End If

    End Sub

    Private Sub tvMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvMain.MouseDown

        ' Right-click first selects the node under the cursor, so later actions apply to that node
        ' and not to the one selected before.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim selectNode As TreeNode = tvMain.GetNodeAt(New Point(e.X, e.Y))
            If selectNode IsNot Nothing Then tvMain.SelectedNode = selectNode
        End If

    End Sub

    Private Sub tvMain_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvMain.AfterLabelEdit

        Dim currNode As TreeNode
        Dim newName As String

        currNode = e.Node
        newName = e.Label
        ' A Nothing label means the edit ended without a new text; nothing is saved.
        If newName Is Nothing Then Exit Sub
        If newName = "" Then
            ' An empty name is refused and the node goes back to its old label.
            e.CancelEdit = True
            Exit Sub
        End If
        ' Single quotes are doubled only for the SQL literal; e.Label, unescaped, goes to the text
        ' boxes and currPlant. For example, Rock's Rose is stored via 'Rock''s Rose'.
        newName = newName.Replace("'", "''")

        cancelEvents = True
        ' The tree shows whichever name the PlantNameType setting picks, so only that column is
        ' updated and the other name is left as it was.
        If csApp.Settings.PlantNameType = CsPlantNameType.Common Then
            lConn.Execute("UPDATE Plants SET CommonName = '" & newName & "' WHERE Key = '" & currNode.Tag & "'")
            txtCommonName.Text = e.Label
            currPlant.CommonName = e.Label
            sfPanelName.TitleText = currPlant.CommonName
        Else
            lConn.Execute("UPDATE Plants SET BotanicalName = '" & newName & "' WHERE Key = '" & currNode.Tag & "'")
            txtBotanicalName.Text = e.Label
            currPlant.BotanicalName = e.Label
            sfPanelName.TitleText = currPlant.BotanicalName
        End If
        cancelEvents = False

    End Sub

    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged

        If cancelEvents = True Then Exit Sub

        ' The chosen category's key is remembered as the last category and the tree is rebuilt for
        ' it.
        csApp.Settings.LastPlantCategory = cmbCategory.SelectedItem.value
        loadPlants()

    End Sub

    Private Sub cmbFilterType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilterType.SelectedIndexChanged

        If cancelEvents = True Then Exit Sub

        csApp.Settings.PlantFilterType = cmbFilterType.SelectedIndex
        loadPlants()

    End Sub

    Private Sub btnAddCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCategory.Click

        Dim rs As New Recordset
        Dim newName As String

        ' TopMost is dropped while the input box is open so the prompt is not hidden behind this
        ' form.
        Me.TopMost = False
        newName = InputBox("New Category Name: ", "New Plant Category", "New Plant Category")
        Me.TopMost = True
        ' A cancelled or empty input ends here and adds nothing.
        If newName = "" Then Exit Sub

        ' A keyset cursor with optimistic locking gives an updatable recordset, which AddNew
        ' needs.
        rs.Open("PlantCategories", lConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        ' Category keys are PLC followed by 12 random characters.
        rs.Fields("Key").Value = "PLC" & generateRandomString(12)
        rs.Fields("Name").Value = newName
        rs.Update()
        addComboItem(cmbCategory, newName, rs.Fields("Key").Value)
        ' Selecting the new last item runs cmbCategory_SelectedIndexChanged, since cancelEvents is
        ' False here, so the tree reloads with the new, empty category.
        cmbCategory.SelectedIndex = cmbCategory.Items.Count - 1

        rs.Close()

    End Sub

    Private Sub btnDeleteCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteCategory.Click

        Dim currKey As String

        Me.TopMost = False

        If MsgBox("Are you sure you want to delete this plant category and all of its plants?", vbYesNo) = vbYes Then

            currKey = cmbCategory.SelectedItem.Value
            ' Size rows go first: their subquery finds the category's plants in Plants, which
            ' still has them only until the delete two lines below.
            lConn.Execute("DELETE FROM PlantSizeData WHERE PlantKey IN (SELECT Key FROM Plants WHERE PlantCategoryKey = '" & currKey & "')")
            lConn.Execute("DELETE FROM PlantCategories WHERE Key = '" & currKey & "'")
            lConn.Execute("DELETE FROM Plants WHERE PlantCategoryKey = '" & currKey & "'")
            lConn.Execute("DELETE FROM PlantPaletteAssignment WHERE PlantCategoryKey = '" & currKey & "'")

            cancelEvents = True
            ' The category list is rebuilt with events suppressed, so the category change handler
            ' does not run for it.
            loadCategories()
            cancelEvents = False

        End If

        Me.TopMost = True

    End Sub

    Private Sub btnRenameCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenameCategory.Click

        Dim newName As String
        Dim currKey As String

        ' The key is read before the input box, from the item still selected.
        currKey = cmbCategory.SelectedItem.Value

        Me.TopMost = False
        newName = InputBox("Enter Category Name: ", "Edit Plant Category Name", cmbCategory.SelectedItem.Text)
        Me.TopMost = True
        If newName = "" Then Exit Sub

        ' The apostrophe is on this list, so an accepted name can be put straight into the quoted
        ' SQL literal below.
        Dim InvalidChars As String() = New String() {"<", ">", "/", "\", """", ":", ";", "?", "*", "|", "=", "'"}

        ' Names are cut to 100 characters before the check.
        If newName.Length > 100 Then newName = newName.Substring(0, 100)

        For i As Integer = 0 To InvalidChars.Length - 1
            If newName.Contains(InvalidChars(i)) = True Then
                MsgBox("Invalid category name.  Category names cannot contain the following characters: < > / \ "" : ; ? * | = '")
                Exit Sub
            End If
        Next

        lConn.Execute("UPDATE PlantCategories SET Name = '" & newName & "' WHERE Key = '" & cmbCategory.SelectedItem.Value & "'")

        cancelEvents = True
        loadCategories()
        cancelEvents = False

    End Sub

    Private Sub btnAddPlant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddPlant.Click

        Dim sql As String
        Dim rs As New Recordset
        Dim newNode As TreeNode

        ' Opens an updatable keyset recordset on Plants with a PlantId = 0 filter, then appends
        ' one row with default values.
        sql = "SELECT * FROM Plants WHERE PlantId = 0"
        rs.Open(sql, lConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        ' Plant keys are PLT followed by 12 random characters; the plant goes into the category
        ' selected in cmbCategory.
        rs.Fields("Key").Value = "PLT" & generateRandomString(12)
        rs.Fields("PlantCategoryKey").Value = cmbCategory.SelectedItem.Value
        rs.Fields("CommonName").Value = "New Plant"
        rs.Fields("BotanicalName").Value = "New Plant"
        rs.Fields("Abbreviation").Value = "New Plant"
        rs.Fields("MatureDiameter").Value = 0
        rs.Fields("MatureHeight").Value = 0
        rs.Fields("ClimateZone").Value = "000000000000000000000000000000"
        rs.Fields("Exposure").Value = 0
        rs.Fields("WaterRequirement").Value = 0
        rs.Fields("FireResistance").Value = 0
        rs.Fields("SoilPreference").Value = "0000000000000"
        rs.Fields("FoliageColor").Value = "00000000"
        rs.Fields("FallColor").Value = "00000000"
        rs.Fields("FlowerColor").Value = "0000000000"
        rs.Fields("FlowerSize").Value = 0
        rs.Fields("FlowerSeason").Value = "000000"
        rs.Fields("LengthSeason").Value = 0
        rs.Fields("GrowthRate").Value = 0
        rs.Fields("LifeSpan").Value = 0
        rs.Fields("Fragrance").Value = 0
        rs.Fields("PlantType").Value = "000000000000000000000"
        rs.Fields("GeneralNotes").Value = ""
        ' New plants start hidden, which matches the unchecked box of the new node.
        rs.Fields("Visible").Value = False
        rs.Fields("LastPlantSize").Value = ""
        rs.Update()

        newNode = tvMain.Nodes.Add("New Plant")
        newNode.Tag = rs.Fields("Key").Value
        ' Selecting the node runs tvMain_AfterSelect, which loads the saved record into currPlant
        ' and shows it.
        tvMain.SelectedNode = newNode
        newNode.EnsureVisible()

        rs.Close()

    End Sub

    Private Sub btnDeletePlant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeletePlant.Click

        If tvMain.SelectedNode Is Nothing Then Exit Sub

        If MsgBox("Are you sure you want to delete this plant?", vbYesNo) = vbYes Then

            ' The plant, its palette assignments and its size rows are all removed by the same
            ' key.
            lConn.Execute("DELETE FROM Plants WHERE Key = '" & tvMain.SelectedNode.Tag & "'")
            lConn.Execute("DELETE FROM PlantPaletteAssignment WHERE PlantKey = '" & tvMain.SelectedNode.Tag & "'")
            lConn.Execute("DELETE FROM PlantSizeData WHERE PlantKey = '" & tvMain.SelectedNode.Tag & "'")

            tvMain.Nodes.Remove(tvMain.SelectedNode)
            ' The deleted plant's details are left on screen but disabled until another node is
            ' selected.
            enableForm(False)

        End If

    End Sub

    Private Sub btnRenamePlant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRenamePlant.Click

        If tvMain.SelectedNode Is Nothing Then Exit Sub

        ' Starts label editing; the result is saved in tvMain_AfterLabelEdit.
        tvMain.SelectedNode.BeginEdit()

    End Sub

    Private Sub btnCopyPlant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyPlant.Click

        If tvMain.SelectedNode Is Nothing Then Exit Sub

        ' A clone is kept, so later edits to currPlant do not change what is pasted.
        copyPlant = currPlant.Clone()

    End Sub

    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPastePlant.Click

        If tvMain.SelectedNode Is Nothing Then Exit Sub
        If copyPlant Is Nothing Then Exit Sub

        Dim rs As New Recordset
        Dim newPSizeKey As String
        Dim cps As CsPlantSize
        Dim newPSize As CsPlantSize

        ' The target's size rows are removed from the database and memory first, then rebuilt from
        ' the copied plant's sizes.
        lConn.Execute("DELETE FROM PlantSizeData WHERE PlantKey = '" & currPlant.Key & "'")
        currPlant.PlantSizes.Clear()

        ' The target keeps its own Key and category; only the name, text and attribute fields are
        ' copied.
        currPlant.CommonName = copyPlant.CommonName
        currPlant.BotanicalName = copyPlant.BotanicalName
        currPlant.Abbreviation = copyPlant.Abbreviation
        currPlant.GeneralNotes = copyPlant.GeneralNotes
        currPlant.PlantCare = copyPlant.PlantCare
        currPlant.ImagePath = copyPlant.ImagePath

        For Each cps In copyPlant.PlantSizes
            newPSize = cps.Clone()
            ' Each cloned size gets a new key and the target's PlantKey, so no size record is
            ' shared with the source plant.
            newPSize.Key = "PLT" & generateRandomString(12)
            newPSize.PlantKey = currPlant.Key
            currPlant.PlantSizes.Add(newPSize)
            ' Keeps the new key of the clone that stands for the copied plant's current size.
            If cps.Key = copyPlant.CurrentPlantSize.Key Then newPSizeKey = newPSize.Key
        Next

        currPlant.CurrentPlantSize = copyPlant.CurrentPlantSize.Clone()
        ' The current size is a separate clone, given the same new key as its match in PlantSizes
        ' so both refer to the same size.
        currPlant.CurrentPlantSize.Key = newPSizeKey
        currPlant.CurrentPlantSize.PlantKey = currPlant.Key
        lConn.Execute("UPDATE Plants SET LastPlantSize = '" & newPSizeKey & "' WHERE Key = '" & currPlant.Key & "'")

        currPlant.ClimateZone = copyPlant.ClimateZone
        currPlant.FlowerColor = copyPlant.FlowerColor
        currPlant.FoliageColor = copyPlant.FoliageColor
        currPlant.FallColor = copyPlant.FallColor
        currPlant.PlantType = copyPlant.PlantType
        currPlant.SoilPreference = copyPlant.SoilPreference
        currPlant.FlowerSeason = copyPlant.FlowerSeason
        currPlant.MatureHeight = copyPlant.MatureHeight
        currPlant.MatureDiameter = copyPlant.MatureDiameter
        currPlant.FlowerSize = copyPlant.FlowerSize
        currPlant.LifeSpan = copyPlant.LifeSpan
        currPlant.GrowthRate = copyPlant.GrowthRate
        currPlant.Fragrance = copyPlant.Fragrance
        currPlant.FireResistance = copyPlant.FireResistance
        currPlant.Exposure = copyPlant.Exposure
        currPlant.WaterRequirement = copyPlant.WaterRequirement
        currPlant.PlantType = copyPlant.PlantType

        ' The record is saved before setPlant refreshes the controls from currPlant.
        currPlant.SaveRecord(False)

        setPlant()

    End Sub


    Private Sub btnCopyPlantSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyPlantSize.Click
        If tvMain.SelectedNode Is Nothing Then Exit Sub
        ' Copies only the size now chosen for the selected plant; the clone keeps later edits out
        ' of the clipboard.
        copyPlantSize = currPlant.CurrentPlantSize.Clone()
    End Sub


    Private Sub btnPastePlantSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPastePlantSize.Click

        If tvMain.SelectedNode Is Nothing Then Exit Sub
        If copyPlantSize Is Nothing Then Exit Sub

        ' Symbol, area, fill and pricing values are copied onto the current size; its key, plant
        ' and name are kept, so no new size is made.
        currPlant.CurrentPlantSize.SymbolType = copyPlantSize.SymbolType
        currPlant.CurrentPlantSize.SymbolExterior = copyPlantSize.SymbolExterior
        currPlant.CurrentPlantSize.SymbolInterior = copyPlantSize.SymbolInterior
        currPlant.CurrentPlantSize.Color = copyPlantSize.Color
        currPlant.CurrentPlantSize.Radius = copyPlantSize.Radius
        currPlant.CurrentPlantSize.Spacing = copyPlantSize.Spacing
        currPlant.CurrentPlantSize.AreaType = copyPlantSize.AreaType
        ' The fill is cloned so that the two sizes do not hold the same fill object.
        currPlant.CurrentPlantSize.Fill = copyPlantSize.Fill.Clone()
        currPlant.CurrentPlantSize.ListPrice = copyPlantSize.ListPrice
        currPlant.CurrentPlantSize.DiscountRate = copyPlantSize.DiscountRate
        currPlant.CurrentPlantSize.LaborRate = copyPlantSize.LaborRate
        currPlant.CurrentPlantSize.EquipmentCode = copyPlantSize.EquipmentCode
        currPlant.CurrentPlantSize.PartNumber = copyPlantSize.PartNumber
        currPlant.CurrentPlantSize.SupplierCode = copyPlantSize.SupplierCode
        currPlant.CurrentPlantSize.TiedAssembly = copyPlantSize.TiedAssembly

        ' The controls are refreshed from the pasted values before the size record is saved.
        setPlantSize()
        currPlant.CurrentPlantSize.SaveRecord()

    End Sub

End Class
