''' <summary>
''' The plant database dialog: lists and shows plants and their sizes, writes each edit of the
''' species data straight back to the landscape database, and starts the placement of plant areas.
''' </summary>
Partial Public Class CsPlantsForm

    Public Sub New()
        InitializeComponent()
        ' The unit labels beside the lengths follow the drawing units.
        For Each lbl As Label In New Label() {Label5, Label6, Label7, Label8, Label10}
            lbl.Text = getUnitLabel(False)
        Next
        Label11.Text = getInCmLabel(False)
        ' The category and size lists hold ComboItems and show their Text.
        cmbCategory.DisplayMember = "Text"
        cmbPlantSizes.DisplayMember = "Text"
    End Sub

    ''' <summary>Fills the category list; the last category used is reselected, else the first.</summary>
    Private Sub loadCategories()
        Dim rs As ADODB.Recordset = OpenQuery(lConn, "SELECT [Key], Name FROM PlantCategories ORDER BY Name ASC")
        cmbCategory.Items.Clear()
        While Not rs.EOF
            addComboItem(cmbCategory, rs.Fields("Name").Value, CStr(rs.Fields("Key").Value))
            If CStr(rs.Fields("Key").Value) = csApp.Settings.LastPlantCategory Then cmbCategory.SelectedIndex = cmbCategory.Items.Count - 1
            rs.MoveNext()
        End While
        rs.Close()
        ' When the saved category is gone (deleted), the first one takes its place and its plants
        ' are listed.
        If cmbCategory.Items.Count > 0 And cmbCategory.SelectedIndex < 0 Then
            cmbCategory.SelectedIndex = 0
            csApp.Settings.LastPlantCategory = cmbCategory.SelectedItem.Value
            loadPlants()
        End If
    End Sub

    ''' <summary>
    ''' Lists the plants of the chosen category under the name the settings show (common or
    ''' botanical); the filter index 1 lists checked (visible) plants only. Each node's Tag is the
    ''' plant key and its check box the Visible flag. The last plant used is selected, which loads it.
    ''' </summary>
    Private Sub loadPlants()
        Dim nameField As String = If(csApp.Settings.PlantNameType = CsPlantNameType.Common, "CommonName", "BotanicalName")
        Dim lastNode As TreeNode = Nothing
        Dim keepCancel As Boolean = cancelEvents
        tvMain.Nodes.Clear()
        currPlant = Nothing
        enableForm(False)
        If cmbCategory.SelectedIndex < 0 Then Exit Sub
        Dim sql As String = "SELECT [Key], " & nameField & ", Visible FROM Plants WHERE PlantCategoryKey = ?"
        If cmbFilterType.SelectedIndex = 1 Then sql &= " AND Visible = TRUE"
        Dim rs As ADODB.Recordset = OpenQuery(lConn, sql & " ORDER BY " & nameField & " ASC", cmbCategory.SelectedItem.Value)
        cancelEvents = True
        While Not rs.EOF
            Dim node As TreeNode = tvMain.Nodes.Add(CStr(rs.Fields(nameField).Value))
            node.Tag = CStr(rs.Fields("Key").Value)
            node.Checked = CBool(rs.Fields("Visible").Value)
            If CStr(node.Tag) = csApp.Settings.LastPlant Then lastNode = node
            rs.MoveNext()
        End While
        rs.Close()
        cancelEvents = keepCancel
        If lastNode IsNot Nothing Then
            tvMain.SelectedNode = lastNode
            lastNode.EnsureVisible()
        End If
    End Sub

    ''' <summary>Shows currPlant: names, species data, notes, image and its sizes.</summary>
    Private Sub setPlant()
        cancelEvents = True
        enableForm(True)
        sfPanelName.TitleText = If(csApp.Settings.PlantNameType = CsPlantNameType.Common, currPlant.CommonName, currPlant.BotanicalName)
        txtBotanicalName.Text = currPlant.BotanicalName
        txtCommonName.Text = currPlant.CommonName
        txtLabelText.Text = currPlant.Abbreviation

        setFlags(lbClimateZone, currPlant.ClimateZone)
        setFlags(lbPlantType, currPlant.PlantType)
        setFlags(lbSoilPreference, currPlant.SoilPreference)
        setFlags(lbFlowerColor, currPlant.FlowerColor)
        setFlags(lbFoliageColor, currPlant.FoliageColor)
        setFlags(lbFallColor, currPlant.FallColor)
        setFlags(lbFloweringSeason, currPlant.FlowerSeason)
        cmbExposure.SelectedIndex = currPlant.Exposure
        cmbWaterRequirement.SelectedIndex = currPlant.WaterRequirement
        cmbFireResistance.SelectedIndex = currPlant.FireResistance
        cmbFragrance.SelectedIndex = currPlant.Fragrance
        cmbGrowthRate.SelectedIndex = currPlant.GrowthRate
        txtMaxHeight.Text = Math.Round(convFeetToUnits(currPlant.MatureHeight), 2)
        txtMaxDiameter.Text = Math.Round(convFeetToUnits(currPlant.MatureDiameter), 2)
        txtFlowerSize.Text = Math.Round(convInchesToInCm(currPlant.FlowerSize), 2)
        txtLifeSpan.Text = currPlant.LifeSpan
        txtGeneralNotes.Text = currPlant.GeneralNotes
        showImage(currPlant.ImagePath)

        cmbPlantSizes.Items.Clear()
        For Each ps As CsPlantSize In currPlant.PlantSizes
            addComboItem(cmbPlantSizes, ps.Name, ps.Key)
            If currPlant.CurrentPlantSize IsNot Nothing AndAlso ps.Key = currPlant.CurrentPlantSize.Key Then cmbPlantSizes.SelectedIndex = cmbPlantSizes.Items.Count - 1
        Next
        cancelEvents = False
        If currPlant.CurrentPlantSize Is Nothing Then enablePlantSize(False, True) Else setPlantSize()
    End Sub

    ''' <summary>Shows the current plant size: symbol or area, colour, radius, spacing and fill.</summary>
    Private Sub setPlantSize()
        Dim ps As CsPlantSize = currPlant.CurrentPlantSize
        cancelEvents = True
        enablePlantSize(True)
        cmbSymbolType.SelectedIndex = ps.SymbolType
        cmbSymbolExterior.Symbol = ps.SymbolExterior
        cmbSymbolInterior.Symbol = ps.SymbolInterior
        lblColor.BackColor = convColor(ps.Color)
        txtRadius.Text = Math.Round(convFeetToUnits(ps.Radius), 2)
        txtSpacing.Text = Math.Round(convFeetToUnits(ps.Spacing), 2)
        txtSpacingArea.Text = txtSpacing.Text
        cmbAreaType.SelectedIndex = ps.AreaType
        fillBuilder.Fill = ps.Fill.Clone()
        cancelEvents = False
    End Sub

    ''' <summary>Each character of a flag string ("0"/"1") is the check of the list item at that place.</summary>
    Private Shared Sub setFlags(ByVal lb As CheckedListBox, ByVal flags As String)
        For i As Integer = 0 To lb.Items.Count - 1
            lb.SetItemChecked(i, i < flags.Length AndAlso flags(i) = "1"c)
        Next
    End Sub

    ''' <summary>The flag string with the item's place set from the new check state.</summary>
    Private Shared Function changeFlag(ByVal flags As String, ByVal lb As CheckedListBox, ByVal e As ItemCheckEventArgs) As String
        Dim chars() As Char = flags.PadRight(lb.Items.Count, "0"c).ToCharArray()
        chars(e.Index) = If(e.NewValue = CheckState.Checked, "1"c, "0"c)
        Return New String(chars)
    End Function

    Private Sub showImage(ByVal path As String)
        txtImagePath.Text = path
        picImage.Image = Nothing
        If path <> "" AndAlso IO.File.Exists(path) Then
            Using img As Image = Image.FromFile(path)
                picImage.Image = New Bitmap(img)
            End Using
        End If
    End Sub

    Private Function editing() As Boolean
        Return Not cancelEvents AndAlso currPlant IsNot Nothing
    End Function

#Region "Species data"

    ''' <summary>ItemCheck comes before the check changes, so the flag is taken from e.NewValue.</summary>
    Private Sub lbFlags_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lbClimateZone.ItemCheck, lbPlantType.ItemCheck, lbSoilPreference.ItemCheck,
            lbFlowerColor.ItemCheck, lbFoliageColor.ItemCheck, lbFallColor.ItemCheck, lbFloweringSeason.ItemCheck
        If Not editing() Then Exit Sub
        Dim lb As CheckedListBox = sender
        If lb Is lbClimateZone Then
            currPlant.ClimateZone = changeFlag(currPlant.ClimateZone, lb, e)
        ElseIf lb Is lbPlantType Then
            currPlant.PlantType = changeFlag(currPlant.PlantType, lb, e)
        ElseIf lb Is lbSoilPreference Then
            currPlant.SoilPreference = changeFlag(currPlant.SoilPreference, lb, e)
        ElseIf lb Is lbFlowerColor Then
            currPlant.FlowerColor = changeFlag(currPlant.FlowerColor, lb, e)
        ElseIf lb Is lbFoliageColor Then
            currPlant.FoliageColor = changeFlag(currPlant.FoliageColor, lb, e)
        ElseIf lb Is lbFallColor Then
            currPlant.FallColor = changeFlag(currPlant.FallColor, lb, e)
        Else
            currPlant.FlowerSeason = changeFlag(currPlant.FlowerSeason, lb, e)
        End If
        currPlant.SaveRecord()
    End Sub

    Private Sub cmbSpecies_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbExposure.SelectedIndexChanged, cmbWaterRequirement.SelectedIndexChanged,
            cmbFireResistance.SelectedIndexChanged, cmbFragrance.SelectedIndexChanged, cmbGrowthRate.SelectedIndexChanged
        If Not editing() Then Exit Sub
        Dim value As Integer = CType(sender, ComboBox).SelectedIndex
        If sender Is cmbExposure Then
            currPlant.Exposure = value
        ElseIf sender Is cmbWaterRequirement Then
            currPlant.WaterRequirement = value
        ElseIf sender Is cmbFireResistance Then
            currPlant.FireResistance = value
        ElseIf sender Is cmbFragrance Then
            currPlant.Fragrance = value
        Else
            currPlant.GrowthRate = value
        End If
        currPlant.SaveRecord()
    End Sub

    ''' <summary>
    ''' Heights and diameters are shown in drawing units and kept in feet; the flower size is shown
    ''' in inches or centimetres and kept in inches.
    ''' </summary>
    Private Sub txtSpecies_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtMaxHeight.Validating, txtMaxDiameter.Validating,
            txtFlowerSize.Validating, txtLifeSpan.Validating
        If Not editing() Then Exit Sub
        Dim txt As TextBox = sender
        If Not validateNumTextBox(txt) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim value As Double = CDbl(txt.Text)
        If txt Is txtMaxHeight Then
            currPlant.MatureHeight = convUnitsToFeet(value)
        ElseIf txt Is txtMaxDiameter Then
            currPlant.MatureDiameter = convUnitsToFeet(value)
        ElseIf txt Is txtFlowerSize Then
            currPlant.FlowerSize = convInCmToInches(value)
        Else
            currPlant.LifeSpan = value
        End If
        currPlant.SaveRecord()
    End Sub

    Private Sub txtGeneralNotes_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtGeneralNotes.Validating
        If Not editing() Then Exit Sub
        currPlant.GeneralNotes = txtGeneralNotes.Text
        currPlant.SaveRecord()
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        If currPlant Is Nothing Then Exit Sub
        Using ofd As New OpenFileDialog
            ofd.Filter = "Images (*.jpg;*.jpeg;*.png;*.bmp;*.gif)|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
            If txtImagePath.Text <> "" Then ofd.InitialDirectory = IO.Path.GetDirectoryName(txtImagePath.Text)
            If ofd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            currPlant.ImagePath = ofd.FileName
        End Using
        currPlant.SaveRecord()
        showImage(currPlant.ImagePath)
    End Sub

    Private Sub btnImageDelete_Click(sender As Object, e As EventArgs) Handles btnImageDelete.Click
        If currPlant Is Nothing Then Exit Sub
        currPlant.ImagePath = ""
        currPlant.SaveRecord()
        showImage("")
    End Sub

#End Region

#Region "Fill and area placement"

    ''' <summary>The fill built is the fill of the current plant size.</summary>
    Private Sub fillBuilder_FillChanged() Handles fillBuilder.FillChanged
        If Not editing() OrElse currPlant.CurrentPlantSize Is Nothing Then Exit Sub
        saveSize(Sub(ps) ps.Fill = fillBuilder.Fill.Clone(), True)
    End Sub

    ''' <summary>Apply puts the fill on the plant areas selected in the drawing (one undo step).</summary>
    Private Sub fillBuilder_ApplyFill() Handles fillBuilder.ApplyFill
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc IsNot Nothing AndAlso doc.Selection.Count > 0 Then doc.Selection.ApplyFill(fillBuilder.Fill)
    End Sub

    Private Sub cmbAddMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAddMode.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.PlantAreaAddMode = cmbAddMode.SelectedIndex
    End Sub

    ''' <summary>
    ''' Places the current plant size as an area: drawn as a new outline (add mode 0), or given to
    ''' the selected polylines (add mode 1). Each area carries its own copy of the plant and fill.
    ''' </summary>
    Private Sub btnOkArea_Click(sender As Object, e As EventArgs) Handles btnOkArea.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing Then
            MsgBox("There is no active document for placement.")
        ElseIf currPlant Is Nothing OrElse currPlant.CurrentPlantSize Is Nothing Then
            MsgBox("You must select a plant size for placement.")
        Else
            csApp.Settings.LastPlant = currPlant.Key
            If cmbAddMode.SelectedIndex = 1 Then
                ' Only a polyline reads a plant area back from the drawing file.
                For Each ent As CsEntity In doc.Selection.Items
                    If Not TypeOf ent Is CsPolyline Then Continue For
                    makePlantArea(ent)
                    ent.Update(CsUpdateType.Redraw)
                Next
            Else
                Dim pline As New CsPolyline(doc)
                makePlantArea(pline)
                doc.ClearCurrentEntity()
                csApp.placeEntity(pline, CsMode.Polyline)
            End If
            Me.Close()
        End If
    End Sub

    Private Sub makePlantArea(ByVal ent As CsEntity)
        Dim plant As CsPlant = currPlant.Clone()
        plant.ParentEntity = ent
        ent.DataObject = plant
        ent.Fill = currPlant.CurrentPlantSize.Fill.Clone()
    End Sub

#End Region

#Region "Names and sizes"

    ''' <summary>
    ''' The names go to the plant record; the one the list shows (common or botanical) also renames
    ''' the plant's node and the panel title. An emptied name gets its previous value back.
    ''' </summary>
    Private Sub txtNames_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtBotanicalName.Validating, txtCommonName.Validating, txtLabelText.Validating
        If Not editing() Then Exit Sub
        If sender Is txtBotanicalName Then
            If txtBotanicalName.Text = "" Then txtBotanicalName.Text = currPlant.BotanicalName
            currPlant.BotanicalName = txtBotanicalName.Text
        ElseIf sender Is txtCommonName Then
            If txtCommonName.Text = "" Then txtCommonName.Text = currPlant.CommonName
            currPlant.CommonName = txtCommonName.Text
        Else
            currPlant.Abbreviation = txtLabelText.Text
        End If
        currPlant.SaveRecord()
        sfPanelName.TitleText = If(csApp.Settings.PlantNameType = CsPlantNameType.Common, currPlant.CommonName, currPlant.BotanicalName)
        If tvMain.SelectedNode IsNot Nothing Then tvMain.SelectedNode.Text = sfPanelName.TitleText
    End Sub

    ''' <summary>
    ''' Writes an edit into the current size and saves it. Symbol edits (allSizes) go to every size
    ''' of the plant when "Apply to Size" is checked; name, radius and spacing stay the size's own.
    ''' </summary>
    Private Sub saveSize(ByVal change As Action(Of CsPlantSize), Optional ByVal allSizes As Boolean = False)
        Dim cur As CsPlantSize = currPlant.CurrentPlantSize
        change(cur)
        cur.SaveRecord()
        If allSizes AndAlso chkApplySize.Checked Then
            For Each ps As CsPlantSize In currPlant.PlantSizes
                If ps.Key <> cur.Key Then
                    change(ps)
                    ps.SaveRecord()
                End If
            Next
        End If
    End Sub

    Private Function editingSize() As Boolean
        Return editing() AndAlso currPlant.CurrentPlantSize IsNot Nothing
    End Function

    Private Sub cmbPlantSizes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPlantSizes.SelectedIndexChanged
        If Not editing() OrElse cmbPlantSizes.SelectedIndex < 0 Then Exit Sub
        currPlant.CurrentPlantSize = currPlant.PlantSizes(CStr(cmbPlantSizes.SelectedItem.Value))
        saveLastPlantSize()
        setPlantSize()
    End Sub

    ''' <summary>The size shown is the one the plant opens with next time.</summary>
    Private Sub saveLastPlantSize()
        currPlant.LastPlantSize = If(currPlant.CurrentPlantSize Is Nothing, "", currPlant.CurrentPlantSize.Key)
        ExecuteQuery(lConn, "UPDATE Plants SET LastPlantSize = ? WHERE [Key] = ?", currPlant.LastPlantSize, currPlant.Key)
    End Sub

    ''' <summary>
    ''' A new size starts as a copy of the current one (symbol, colour, fill) without its prices;
    ''' the first size of a plant starts as a green symbol of 1 ft radius and spacing.
    ''' </summary>
    Private Sub btnAddSize_Click(sender As Object, e As EventArgs) Handles btnAddSize.Click
        If currPlant Is Nothing Then Exit Sub
        Me.TopMost = False
        Dim newName As String = InputBox("New Size Name: ", "New Plant Size", "New Size")
        Me.TopMost = True
        If newName = "" Then Exit Sub
        Dim ps As CsPlantSize
        If currPlant.CurrentPlantSize IsNot Nothing Then
            ps = currPlant.CurrentPlantSize.Clone()
            ps.ListPrice = 0 : ps.DiscountRate = 0 : ps.LaborRate = 0
            ps.PartNumber = "" : ps.EquipmentCode = "" : ps.SupplierCode = "" : ps.TiedAssembly = ""
        Else
            ps = New CsPlantSize With {.SymbolExterior = "", .SymbolInterior = "", .Color = System.Windows.Media.Colors.Green, .Radius = 1, .Spacing = 1}
        End If
        ps.Key = "PSZ" & generateRandomString(12)
        ps.PlantKey = currPlant.Key
        ps.Name = newName
        ps.SaveRecord()
        currPlant.PlantSizes.Add(ps)
        currPlant.CurrentPlantSize = ps
        saveLastPlantSize()
        setPlant()
    End Sub

    Private Sub btnDeleteSize_Click(sender As Object, e As EventArgs) Handles btnDeleteSize.Click
        If currPlant Is Nothing OrElse currPlant.CurrentPlantSize Is Nothing Then Exit Sub
        Me.TopMost = False
        Dim answer As MsgBoxResult = MsgBox("Are you sure you want to delete this plant size?", vbYesNo)
        Me.TopMost = True
        If answer <> vbYes Then Exit Sub
        Dim key As String = currPlant.CurrentPlantSize.Key
        ExecuteQuery(lConn, "DELETE FROM PlantSizeData WHERE [Key] = ?", key)
        If currPlant.PlantSizes.Contains(key) Then currPlant.PlantSizes.Remove(key)
        currPlant.CurrentPlantSize = If(currPlant.PlantSizes.Count > 0, currPlant.PlantSizes(0), Nothing)
        saveLastPlantSize()
        setPlant()
    End Sub

    Private Sub btnRenameSize_Click(sender As Object, e As EventArgs) Handles btnRenameSize.Click
        If currPlant Is Nothing OrElse currPlant.CurrentPlantSize Is Nothing Then Exit Sub
        Me.TopMost = False
        Dim newName As String = InputBox("Enter Size Name: ", "Edit Plant Size Name", currPlant.CurrentPlantSize.Name)
        Me.TopMost = True
        If newName = "" Then Exit Sub
        saveSize(Sub(ps) ps.Name = newName)
        setPlant()
    End Sub

    Private Sub cmbSizeTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSymbolType.SelectedIndexChanged, cmbAreaType.SelectedIndexChanged
        If Not editingSize() Then Exit Sub
        If sender Is cmbSymbolType Then
            saveSize(Sub(ps) ps.SymbolType = cmbSymbolType.SelectedIndex, True)
        Else
            saveSize(Sub(ps) ps.AreaType = cmbAreaType.SelectedIndex, True)
        End If
    End Sub

    Private Sub cmbSymbolExterior_SymbolChanged() Handles cmbSymbolExterior.SymbolChanged
        If editingSize() Then saveSize(Sub(ps) ps.SymbolExterior = cmbSymbolExterior.Symbol, True)
    End Sub

    Private Sub cmbSymbolInterior_SymbolChanged() Handles cmbSymbolInterior.SymbolChanged
        If editingSize() Then saveSize(Sub(ps) ps.SymbolInterior = cmbSymbolInterior.Symbol, True)
    End Sub

    Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblColor.Click
        If Not editingSize() Then Exit Sub
        Dim c As System.Nullable(Of System.Windows.Media.Color) = GetColorFromDialog2(currPlant.CurrentPlantSize.Color)
        If Not c.HasValue Then Exit Sub
        lblColor.BackColor = convColor(c.Value)
        saveSize(Sub(ps) ps.Color = c.Value, True)
    End Sub

    ''' <summary>
    ''' The radius (drawn symbol) and the spacing (plants per area) are shown in drawing units and
    ''' kept in feet; the spacing shows in both the symbol and the area panel.
    ''' </summary>
    Private Sub txtSizeLengths_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtRadius.Validating, txtSpacing.Validating, txtSpacingArea.Validating
        If Not editingSize() Then Exit Sub
        Dim txt As TextBox = sender
        If Not validateNumTextBox(txt, False, txt Is txtRadius) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim feet As Double = convUnitsToFeet(CDbl(txt.Text))
        If txt Is txtRadius Then
            saveSize(Sub(ps) ps.Radius = feet)
        Else
            txtSpacing.Text = txt.Text
            txtSpacingArea.Text = txt.Text
            saveSize(Sub(ps) ps.Spacing = feet)
        End If
    End Sub

#End Region

#Region "Plant placement"

    ''' <summary>
    ''' Place Plant: a size of type Area is placed as an area; a symbol size is put on the pointer
    ''' as a plant symbol (exterior and interior) scaled to the radius, in the size's colour and
    ''' fill, carrying its own copy of the plant.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing Then
            MsgBox("There is no active document for placement.")
        ElseIf currPlant Is Nothing OrElse currPlant.CurrentPlantSize Is Nothing Then
            MsgBox("You must select a plant size for placement.")
        ElseIf currPlant.CurrentPlantSize.SymbolType = CsPlantSymbolType.Area Then
            btnOkArea_Click(sender, e)
        Else
            Dim ps As CsPlantSize = currPlant.CurrentPlantSize
            csApp.Settings.LastPlant = currPlant.Key
            doc.ClearCurrentEntity()
            Dim sym As New CsSymbolReference(doc, plantSymbolName(doc, ps), False)
            ' A symbol file that gives no entities places nothing; the form still closes.
            If sym.Entities.Count > 0 Then
                Dim plant As CsPlant = currPlant.Clone()
                sym.Fill = ps.Fill.Clone()
                sym.DataObject = plant
                plant.ParentEntity = sym
                sym.Color.Inherited = False
                sym.Color.Color = ps.Color
                sym.Scale = convFeetToUnits(ps.Radius)
                csApp.placeEntity(sym, CsMode.Symbol)
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The symbol definition of a size: its exterior symbol file, or, with an interior symbol, one
    ''' definition holding the exterior's entities first (the plant outline) and then the
    ''' interior's, made once per drawing.
    ''' </summary>
    Private Function plantSymbolName(ByVal doc As CsDocument, ByVal ps As CsPlantSize) As String
        Dim exterior As String = cmbSymbolExterior.SymbolPath & "\" & ps.SymbolExterior & ".ixrorio"
        If ps.SymbolInterior = "" Then Return exterior
        Dim name As String = exterior & "|" & ps.SymbolInterior
        If Not doc.Symbols.Contains(name) Then
            Dim combined As New CsSymbol(doc)
            combined.Name = name
            doc.Symbols.Add(combined)
            For Each path As String In {exterior, cmbSymbolInterior.SymbolPath & "\" & ps.SymbolInterior & ".ixrorio"}
                Dim part As CsSymbol = If(doc.Symbols.Contains(path), doc.Symbols(path), New CsSymbol(doc, path))
                For Each ent As CsEntity In part.Entities
                    addEntityToEntitiesCollection(ent.Clone(combined), combined.Entities)
                Next
            Next
        End If
        Return name
    End Function

#End Region

End Class
