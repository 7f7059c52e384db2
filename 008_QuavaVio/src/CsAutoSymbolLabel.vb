''' <summary>
''' Dialog that places text labels next to symbol references in the active drawing and keeps its
''' options in csApp.Settings. Load copies the stored settings into the controls with cancelEvents
''' raised, so the change handlers do not write them straight back. After that, each handler writes
''' its own setting as soon as the user changes a control. btnOk_Click checks its preconditions and
''' then calls placeSymbols. placeSymbols picks symbols by selection scope and tree category, then
''' builds each label's text from the chosen description type. Each label is placed through
''' placeLabel, and database lookups are cached in slCache for one run. Placed labels are collected
''' in one CsUndoAdd.
''' </summary>
Public Class CsAutoSymbolLabel
    ''' <summary>
    ''' While True, the change handlers only refresh the UI and leave the settings alone; it is True
    ''' only while Load fills the controls.
    ''' </summary>
    Private cancelEvents As Boolean
    ''' <summary>
    ''' Created fresh by each placeSymbols run; placeLabel adds every new text entity to it, so one
    ''' run forms a single undo step.
    ''' </summary>
    Private undo As CsUndoAdd
    ''' <summary>
    ''' Symbol labels read from the database, keyed by data object key; it is reset at the start of
    ''' each placeSymbols run, so a key is queried at most once per run.
    ''' </summary>
    Private slCache As Collection
    Private Sub CsAutoSymbolLabel_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub
    Private Sub CsAutoSymbolLabel_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The help file is expected beside the application, under csApp.Path.
        ixrorioHelp.HelpNamespace = csApp.Path + "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Options")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)
        tvMain.ExpandAll()
        ' Setting SelectedIndex and Checked below raises the change events; this flag stops those
        ' handlers from writing the values back into the settings.
        Me.cancelEvents = True
        cmbSelectionType.SelectedIndex = csApp.Settings.ASLSelectionType
        cmbDescriptionType.SelectedIndex = csApp.Settings.ASLDescriptionType
        chkFullDescription.Checked = csApp.Settings.ASLUseFullDescription
        ' Offset and angle are shown rounded to whole numbers, and text height to three decimals.
        ' The stored values keep their precision until the user edits a box.
        txtLabelOffset.Text = CStr(Math.Round(csApp.Settings.ASLLabelOffset))
        txtLabelAngle.Text = CStr(Math.Round(csApp.Settings.ASLLabelAngle))
        setFonts()
        txtHeight.Text = CStr(Math.Round(csApp.Settings.ASLTextSize, 3))
        chkBold.Checked = csApp.Settings.ASLTextBold
        chkItalic.Checked = csApp.Settings.ASLTextItalic
        chkUnderline.Checked = csApp.Settings.ASLTextUnderline
        ' From here on, every control change writes its setting immediately, so closing the dialog
        ' keeps those edits even without OK.
        Me.cancelEvents = False
    End Sub
    ''' <summary>
    ''' Fills cmbFont with the system font family names and selects the one matching the stored
    ''' label font.
    ''' </summary>
    Private Sub setFonts()
        For Each ff As System.Windows.Media.FontFamily In System.Windows.Media.Fonts.SystemFontFamilies
            cmbFont.Items.Add(ff.Source)
            If ff.Source = csApp.Settings.ASLTextFont Then
                cmbFont.SelectedIndex = cmbFont.Items.Count - 1
            End If
        Next
        ' If the stored font is not installed, the first font is shown instead. cancelEvents is
        ' still True during Load, so this fallback is not saved unless the user picks a font.
        If cmbFont.SelectedIndex < 0 Then cmbFont.SelectedIndex = 0
    End Sub
    Private Sub cmbSelectionType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectionType.SelectedIndexChanged
        If Me.cancelEvents = False Then
            csApp.Settings.ASLSelectionType = cmbSelectionType.SelectedIndex
        End If
    End Sub
    Private Sub cmbDescriptionType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDescriptionType.SelectedIndexChanged
        ' Only the setting write is guarded; the visibility switch below also runs during Load, so
        ' the panel matches the stored description type when the form opens.
        If Me.cancelEvents = False Then
            csApp.Settings.ASLDescriptionType = cmbDescriptionType.SelectedIndex
        End If
        ' Index 0 reads labels from the database, 1 builds them from descriptions, and 2 uses the
        ' typed text; placeSymbols uses the same numbering.
        Select Case cmbDescriptionType.SelectedIndex
            Case 0
                Me.chkFullDescription.Visible = False : Me.Label8.Visible = False : Me.txtDescription.Visible = False : Me.Label9.Text = "The equipment Symbol Label field can be modified in the Equipment Cost database located in the Tools menu."
            Case 1
                Me.chkFullDescription.Visible = True : Me.Label8.Visible = False : Me.txtDescription.Visible = False : Me.Label9.Text = "The equipment's description will be used as the symbol label.  Checking the Use Full Description checkbox will append the nozzle body name to sprinkler descriptions and plant size names to the plant description."
            Case 2
                Me.chkFullDescription.Visible = False : Me.Label8.Visible = True : Me.txtDescription.Visible = True : Me.Label9.Text = "Enter a custom label."
        End Select
    End Sub
    Private Sub chkFullDescription_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFullDescription.CheckedChanged
        If Me.cancelEvents = False Then
            csApp.Settings.ASLUseFullDescription = chkFullDescription.Checked
        End If
    End Sub
    ''' <summary>
    ''' The offset is saved only when validateNumTextBox accepts the text; otherwise this handler
    ''' leaves the setting unchanged.
    ''' </summary>
    Private Sub txtLabelOffset_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLabelOffset.Validating
        If validateNumTextBox(sender) Then
            csApp.Settings.ASLLabelOffset = sender.Text
        End If
    End Sub
    Private Sub txtLabelAngle_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLabelAngle.Validating
        If validateNumTextBox(sender) Then
            ' Accepted range is 0 up to but not including 360, the range placeLabel's alignment
            ' bands cover; e.g. 360 is rejected here.
            If CDbl(sender.Text) >= 0 And CDbl(sender.Text) < 360 Then
                csApp.Settings.ASLLabelAngle = sender.Text
            Else
                MsgBox("Invalid value.  Angle must be a numeric value between 0 and 360.")
                txtLabelAngle.Focus()
                txtLabelAngle.SelectAll()
                ' Cancelling keeps focus in the box, so the user cannot leave it with an
                ' out-of-range angle.
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub cmbFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFont.SelectedIndexChanged
        If cancelEvents = False Then csApp.Settings.ASLTextFont = cmbFont.Text
    End Sub
    Private Sub txtHeight_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHeight.Validating
        If validateNumTextBox(sender) Then
            csApp.Settings.ASLTextSize = txtHeight.Text
        End If
    End Sub
    Private Sub chkBold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBold.CheckedChanged
        If cancelEvents = False Then csApp.Settings.ASLTextBold = chkBold.Checked
    End Sub
    Private Sub chkItalic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkItalic.CheckedChanged
        If cancelEvents = False Then csApp.Settings.ASLTextItalic = chkItalic.Checked
    End Sub
    Private Sub chkUnderline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnderline.CheckedChanged
        If cancelEvents = False Then csApp.Settings.ASLTextUnderline = chkUnderline.Checked
    End Sub
    ''' <summary>
    ''' Checking or unchecking a root category node sets all of its child nodes to match. The
    ''' children raise this event again, but they have a parent, so the cascade stops after one
    ''' level.
    ''' </summary>
    Private Sub tvMain_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvMain.AfterCheck
        If e.Node.Parent Is Nothing Then
            For Each tn As TreeNode In e.Node.Nodes
                tn.Checked = e.Node.Checked
            Next
        End If
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Checks run in this order, and the first failure shows a message and stops before
        ' anything is placed.
        If (cmbDescriptionType.SelectedIndex = 2) And (txtDescription.Text = "") Then
            MsgBox("A user defined description is required.")
            Exit Sub
        End If
        Dim matchFound As Boolean
        ' Exit For leaves only the inner loop, but matchFound stays True, so finding any checked
        ' child node in any category is enough.
        For Each tnParent As TreeNode In tvMain.Nodes
            For Each tn As TreeNode In tnParent.Nodes
                If tn.Checked Then
                    matchFound = True
                    Exit For
                End If
            Next
        Next
        If matchFound = False Then
            MsgBox("One or more symbol categories must be checked to continue.")
            Exit Sub
        End If
        If csApp.ActiveDocument Is Nothing = True Then
            MsgBox("An active document does not exist for symbol label placement.")
            Exit Sub
        End If
        ' Index 1 works on the current selection, so an empty selection is rejected here; index 0
        ' uses every entity in the document.
        If cmbSelectionType.SelectedIndex = 1 Then
            If csApp.ActiveDocument.Selection.Count = 0 Then
                MsgBox("One or more symbols must be selected to continue.")
                Exit Sub
            End If
        End If
        Call placeSymbols()
    End Sub
    ''' <summary>
    ''' Works in three stages: gather candidate symbol references, filter them by checked tree
    ''' categories, then place one label per symbol using the chosen description type.
    ''' </summary>
    Private Sub placeSymbols()
        Dim doc As CsDocument = csApp.ActiveDocument
        Dim ent As CsEntity
        Dim ents As New Collection, symbols As New Collection
        ' A new cache for each run, so labels edited in the database since the last run are read
        ' again.
        slCache = New Collection
        If cmbSelectionType.SelectedIndex = 0 Then
            For Each ent In doc.Entities
                ' Only symbol references that have a data object are used, since every later step
                ' reads DataObject.
                If ent.EntityType = "CsSymbolReference" And ent.DataObject IsNot Nothing Then
                    ents.Add(ent)
                End If
            Next
        Else
            For Each ent In doc.Selection.Items
                If ent.EntityType = "CsSymbolReference" And ent.DataObject IsNot Nothing Then
                    ents.Add(ent)
                End If
            Next
        End If
        Dim symRef As CsSymbolReference
        ' Tree nodes are looked up by key, for example Nodes("Irrigation").Nodes("Sprinklers").
        ' Accessories are sorted further by Category. Object types with no case here are never
        ' labelled.
        For Each symRef In ents
            Select Case symRef.DataObject.ObjectType
                Case CsDataObjectType.CsSprinkler
                    If tvMain.Nodes("Irrigation").Nodes("Sprinklers").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsWaterSource
                    If tvMain.Nodes("Irrigation").Nodes("WaterSources").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsBackflow
                    If tvMain.Nodes("Irrigation").Nodes("BackflowDevices").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsValve
                    If tvMain.Nodes("Irrigation").Nodes("ControlValves").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsFilter
                    If tvMain.Nodes("Irrigation").Nodes("Filters").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsPlant
                    If tvMain.Nodes("Landscape").Nodes("Plants").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsFixture
                    If tvMain.Nodes("Lighting").Nodes("Fixtures").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsTransformer
                    If tvMain.Nodes("Lighting").Nodes("Transformers").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsDrainageEquipment
                    If tvMain.Nodes("Drainage").Nodes("DrainageEquipment").Checked Then symbols.Add(symRef)
                Case CsDataObjectType.CsAccessory
                    Select Case CType(symRef.DataObject, CsAccessory).Category
                        Case CsAccessoryCategory.IrrController
                            If tvMain.Nodes("Irrigation").Nodes("Controllers").Checked Then symbols.Add(symRef)
                        Case CsAccessoryCategory.IrrIsolationValve
                            If tvMain.Nodes("Irrigation").Nodes("IsolationValves").Checked Then symbols.Add(symRef)
                        Case CsAccessoryCategory.IrrQuickCoupler
                            If tvMain.Nodes("Irrigation").Nodes("QuickCouplers").Checked Then symbols.Add(symRef)
                        Case CsAccessoryCategory.IrrMisc
                            If tvMain.Nodes("Irrigation").Nodes("IrrigationAccessories").Checked Then symbols.Add(symRef)
                        Case CsAccessoryCategory.LandMisc
                            If tvMain.Nodes("Landscape").Nodes("LandscapeAccessories").Checked Then symbols.Add(symRef)
                        Case CsAccessoryCategory.LightMisc
                            If tvMain.Nodes("Lighting").Nodes("LightingAccessories").Checked Then symbols.Add(symRef)
                        Case CsAccessoryCategory.DrainageMisc
                            If tvMain.Nodes("Drainage").Nodes("DrainageAccessories").Checked Then symbols.Add(symRef)
                    End Select
            End Select
        Next
        ' The undo record exists before any label is placed, because placeLabel adds each new text
        ' entity to undo.Entities.
        undo = New CsUndoAdd(doc)
        For Each symRef In symbols
            Select Case cmbDescriptionType.SelectedIndex
                ' Database labels are used, except for water sources, whose label is built from
                ' the id. For example, WaterSourceId 3 gives "WS #3".
                Case 0
                    Select Case symRef.DataObject.ObjectType
                        Case CsDataObjectType.CsWaterSource
                            Dim ws As CsWaterSource = symRef.DataObject : placeLabel(doc, symRef.InsertionPoint, "WS #" + CStr(ws.WaterSourceId))
                        Case Else
                            placeLabel(doc, symRef.InsertionPoint, getSymbolLabelFromDatabase(symRef.DataObject))
                    End Select
                ' Label text comes from the object's own description. Fixtures, transformers and
                ' drainage equipment have no case here, so this mode places no label for them.
                Case 1
                    Select Case symRef.DataObject.ObjectType
                        Case CsDataObjectType.CsSprinkler
                            Dim spr As CsSprinkler = symRef.DataObject
                            ' With the full-description box checked, the nozzle body description
                            ' is appended after a space when a nozzle body exists; otherwise the
                            ' plain description is used.
                            If chkFullDescription.Checked Then
                                If spr.NozzleBody IsNot Nothing Then
                                    placeLabel(doc, symRef.InsertionPoint, spr.Description + " " + spr.NozzleBody.Description)
                                Else
                                    placeLabel(doc, symRef.InsertionPoint, spr.Description)
                                End If
                            Else
                                placeLabel(doc, symRef.InsertionPoint, spr.Description)
                            End If
                        Case CsDataObjectType.CsWaterSource
                            Dim ws As CsWaterSource = symRef.DataObject
                            placeLabel(doc, symRef.InsertionPoint, "WS #" + CStr(ws.WaterSourceId))
                        Case CsDataObjectType.CsBackflow
                            Dim bf As CsBackflow = symRef.DataObject
                            placeLabel(doc, symRef.InsertionPoint, bf.Description)
                        Case CsDataObjectType.CsValve
                            Dim cv As CsValve = symRef.DataObject
                            placeLabel(doc, symRef.InsertionPoint, cv.Description)
                        Case CsDataObjectType.CsFilter
                            Dim fl As CsFilter = symRef.DataObject
                            placeLabel(doc, symRef.InsertionPoint, fl.Description)
                        Case CsDataObjectType.CsPlant
                            Dim pl As CsPlant = symRef.DataObject
                            If chkFullDescription.Checked Then
                                ' The plant name comes from the QuantityLabelNameType setting
                                ' (common, botanical or abbreviation). With full description
                                ' checked, the current size name is added after a space. For
                                ' example, the name "Oak" and the size "15 Gal" give "Oak 15 Gal".
                                Select Case csApp.Settings.QuantityLabelNameType
                                    Case CsQuantityLabelNameType.Common
                                        placeLabel(doc, symRef.InsertionPoint, pl.CommonName + " " + pl.CurrentPlantSize.Name)
                                    Case CsQuantityLabelNameType.Botanical
                                        placeLabel(doc, symRef.InsertionPoint, pl.BotanicalName + " " + pl.CurrentPlantSize.Name)
                                    Case CsQuantityLabelNameType.Abbreviation
                                        placeLabel(doc, symRef.InsertionPoint, pl.Abbreviation + " " + pl.CurrentPlantSize.Name)
                                End Select
                            Else
                                Select Case csApp.Settings.QuantityLabelNameType
                                    Case CsQuantityLabelNameType.Common
                                        placeLabel(doc, symRef.InsertionPoint, pl.CommonName)
                                    Case CsQuantityLabelNameType.Botanical
                                        placeLabel(doc, symRef.InsertionPoint, pl.BotanicalName)
                                    Case CsQuantityLabelNameType.Abbreviation
                                        placeLabel(doc, symRef.InsertionPoint, pl.Abbreviation)
                                End Select
                            End If
                        Case CsDataObjectType.CsAccessory
                            Dim acc As CsAccessory = symRef.DataObject
                            placeLabel(doc, symRef.InsertionPoint, acc.Description)
                    End Select
                Case 2
                    ' The same typed text labels every chosen symbol; btnOk_Click has already
                    ' rejected an empty value.
                    placeLabel(doc, symRef.InsertionPoint, txtDescription.Text)
            End Select
        Next
        ' The undo step is committed only if at least one label was placed, so a run that places
        ' nothing adds no undo entry.
        If undo.Entities.Count > 0 Then undo.EndUndo()
    End Sub
    ''' <summary>
    ''' Adds one text entity at a polar offset from the symbol point. The alignment is chosen so the
    ''' text sits on the side of that point away from the symbol. Empty text places nothing.
    ''' </summary>
    Private Sub placeLabel(ByRef doc As CsDocument, ByVal symbolPoint As System.Windows.Point, ByVal LabelText As String)
        Dim txt As New CsText(doc)
        Dim lblAngle As Double = csApp.Settings.ASLLabelAngle
        Dim txtAlignment As CsTextAlignment = CsTextAlignment.BottomLeft
        ' Empty label text, for example from a missing database row, places no entity at all, so
        ' that symbol is skipped.
        If LabelText <> "" Then
            ' The layer is set on the document before it is assigned to the text.
            doc.SetLayer("Symbol Labels", CsLayer.CsLayerType.General)
            txt.Layer = "Symbol Labels"
            ' The text point comes from getPointPolar, using the symbol's insertion point with the
            ' stored offset and angle.
            txt.Point = getPointPolar(symbolPoint, csApp.Settings.ASLLabelOffset, lblAngle)
            txt.Text = LabelText
            ' With zero offset the text is centred on the symbol itself, whatever the angle.
            If csApp.Settings.ASLLabelOffset = 0 Then
                txtAlignment = CsTextAlignment.MiddleCenter
            Else
                ' Each band is 45 degrees wide and centred on a multiple of 45. For example, an
                ' angle of 100 falls in the band above 67.5 and up to 112.5, so it gives
                ' BottomCenter. Angles above 337.5 wrap back to MiddleLeft, the same as angles
                ' near 0.
                If lblAngle >= 0 And lblAngle <= 22.5 Then
                    txtAlignment = CsTextAlignment.MiddleLeft
                ElseIf lblAngle > 22.5 And lblAngle <= 67.5 Then
                    txtAlignment = CsTextAlignment.BottomLeft
                ElseIf lblAngle > 67.5 And lblAngle <= 112.5 Then
                    txtAlignment = CsTextAlignment.BottomCenter
                ElseIf lblAngle > 112.5 And lblAngle <= 157.5 Then
                    txtAlignment = CsTextAlignment.BottomRight
                ElseIf lblAngle > 157.5 And lblAngle <= 202.5 Then
                    txtAlignment = CsTextAlignment.MiddleRight
                ElseIf lblAngle > 202.5 And lblAngle <= 247.5 Then
                    txtAlignment = CsTextAlignment.TopRight
                ElseIf lblAngle > 247.5 And lblAngle <= 292.5 Then
                    txtAlignment = CsTextAlignment.TopCenter
                ElseIf lblAngle > 292.5 And lblAngle <= 337.5 Then
                    txtAlignment = CsTextAlignment.TopLeft
                ElseIf lblAngle > 337.5 And lblAngle < 360 Then
                    txtAlignment = CsTextAlignment.MiddleLeft
                End If
            End If
            txt.TextAlignment = txtAlignment
            txt.Font = csApp.Settings.ASLTextFont
            txt.TextSize = csApp.Settings.ASLTextSize
            txt.Bold = csApp.Settings.ASLTextBold
            txt.Italic = csApp.Settings.ASLTextItalic
            txt.Underline = csApp.Settings.ASLTextUnderline
            ' The text is redrawn with its final properties before it is added to the document and
            ' to the undo record.
            txt.Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(txt, doc.Entities)
            ' Adding to undo.Entities as well makes this label part of the run's single undo step.
            addEntityToEntitiesCollection(txt, undo.Entities)
        End If
    End Sub
    ''' <summary>
    ''' Returns the stored symbol label for a data object and caches it by key, including empty
    ''' results. Any failure while reading gives an empty string.
    ''' </summary>
    Private Function getSymbolLabelFromDatabase(ByRef dataObject As CsDataObject) As String
        Dim SymbolLabel As String = ""
        Dim ex As Boolean
        Try
            ' Reading a missing key from a Visual Basic Collection raises an error, so a hit
            ' leaves ex True and a miss falls through to the query. Collection keys ignore case.
            SymbolLabel = slCache(dataObject.Key)
            ex = True
        Catch ex1 As Exception
        End Try
        If ex = False Then
            Dim rs As New ADODB.Recordset
            Dim sqlQuery As String
            Dim db As ADODB.Connection
            Try
                ' The table and connection are chosen by object type; accessories are also chosen
                ' by category. The four kinds of miscellaneous accessory share one table name but
                ' use different connections.
                Select Case dataObject.ObjectType
                    Case CsDataObjectType.CsSprinkler
                        sqlQuery = "SELECT SymbolLabel FROM Sprinklers WHERE Key = ?"
                        db = iConn
                    Case CsDataObjectType.CsBackflow
                        sqlQuery = "SELECT SymbolLabel FROM Backflows WHERE Key = ?"
                        db = iConn
                    Case CsDataObjectType.CsValve
                        sqlQuery = "SELECT SymbolLabel FROM ControlValves WHERE Key = ?"
                        db = iConn
                    Case CsDataObjectType.CsFilter
                        sqlQuery = "SELECT SymbolLabel FROM Filters WHERE Key = ?"
                        db = iConn
                    Case CsDataObjectType.CsPlant
                        ' Plants take their label from the Abbreviation column, not SymbolLabel;
                        ' the field read after the query is chosen the same way.
                        sqlQuery = "SELECT Abbreviation FROM Plants WHERE Key = ?"
                        db = lConn
                    Case CsDataObjectType.CsFixture
                        sqlQuery = "SELECT SymbolLabel FROM Fixtures WHERE Key = ?"
                        db = liConn
                    Case CsDataObjectType.CsTransformer
                        sqlQuery = "SELECT SymbolLabel FROM Transformers WHERE Key = ?"
                        db = liConn
                    Case CsDataObjectType.CsDrainageEquipment
                        sqlQuery = "SELECT SymbolLabel FROM Equipment WHERE Key = ?"
                        db = dConn
                    Case CsDataObjectType.CsAccessory
                        Dim acc As CsAccessory = dataObject
                        Select Case acc.Category
                            Case CsAccessoryCategory.IrrController
                                sqlQuery = "SELECT SymbolLabel FROM Controllers WHERE Key = ?"
                                db = iConn
                            Case CsAccessoryCategory.IrrIsolationValve
                                sqlQuery = "SELECT SymbolLabel FROM IsolationValves WHERE Key = ?"
                                db = iConn
                            Case CsAccessoryCategory.IrrQuickCoupler
                                sqlQuery = "SELECT SymbolLabel FROM QuickCouplers WHERE Key = ?"
                                db = iConn
                            Case CsAccessoryCategory.IrrMisc
                                sqlQuery = "SELECT SymbolLabel FROM Accessories WHERE Key = ?"
                                db = iConn
                            Case CsAccessoryCategory.LandMisc
                                sqlQuery = "SELECT SymbolLabel FROM Accessories WHERE Key = ?"
                                db = lConn
                            Case CsAccessoryCategory.LightMisc
                                sqlQuery = "SELECT SymbolLabel FROM Accessories WHERE Key = ?"
                                db = liConn
                            Case CsAccessoryCategory.DrainageMisc
                                sqlQuery = "SELECT SymbolLabel FROM Accessories WHERE Key = ?"
                                db = dConn
                        End Select
                End Select
                Dim cmd As New ADODB.Command
                cmd.ActiveConnection = db
                cmd.CommandText = sqlQuery
                ' The key is passed as a parameter, not joined into the SQL. The size is at least
                ' 1, so an empty key still gives a valid parameter length.
                cmd.Parameters.Append(cmd.CreateParameter("Key", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(dataObject.Key)), dataObject.Key))
                rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                ' When no row matches, SymbolLabel stays empty, and placeLabel then skips this
                ' symbol.
                If Not rs.EOF And Not rs.BOF Then
                    If dataObject.ObjectType = CsDataObjectType.CsPlant Then
                        SymbolLabel = rs("Abbreviation").Value
                    Else
                        SymbolLabel = rs("SymbolLabel").Value
                    End If
                End If
                rs.Close()
            Catch e As Exception
            Finally
                ' Closes the recordset only if it is still open, which happens when an error
                ' occurs after Open; the normal path has already closed it.
                If (rs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
            End Try
            ' The result is cached even when empty, so each key is queried once per run. This line
            ' runs only on a cache miss, so the key is never added twice.
            slCache.Add(SymbolLabel, dataObject.Key)
        End If
        Return SymbolLabel
    End Function
    Private Sub SfPanel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SfPanel2.Click
    End Sub
End Class
