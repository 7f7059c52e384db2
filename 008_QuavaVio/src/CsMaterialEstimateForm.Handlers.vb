''' <summary>
''' The material estimate dialog: shows the estimate settings and the drawing's project data, writes
''' each edit back (report settings to csApp.Settings, project data to the drawing), and views the
''' estimate, the material takeoff or the plant care report.
''' </summary>
Partial Public Class CsMaterialEstimateForm

    ''' <summary>The company logo shown in picLogo, read again whenever the path changes.</summary>
    Private logoImage As Image

    ''' <summary>
    ''' Each box's Tag must be the name of a Boolean property of csApp.Settings: Load reads that
    ''' property through CallByName, and chkSetting_CheckedChanged writes it back. A new box needs
    ''' both an entry here and an entry in that handler's Handles list.
    ''' </summary>
    Private Function settingChecks() As CheckBox()
        Return {chkTaxDirectLabor, chkApplyDiscountRate, chkShowIrrigation, chkShowLandscape, chkShowLighting, chkShowDrainage,
                chkShowPartNumberInMaterialList, chkListFillMaterialsByArea, chkShowPlantCareGeneralNotes, chkShowCompanyInformation,
                chkHighlightAlternatingItems, chkShowGrid}
    End Function

    ''' <summary>
    ''' Each label's Tag names a csApp.Settings property that holds a System.Windows.Media.Color.
    ''' The label's BackColor is the only on-screen display of that colour, and lblColor_Click is
    ''' the only way to change it.
    ''' </summary>
    Private Function colorLabels() As Label()
        Return {lblTitleBackgroundColor, lblTitleTextColor, lblGroupBackgroundColor, lblGroupTextColor, lblColumnBackgroundColor, lblColumnTextColor,
                lblItemTypeBackgroundColor, lblItemTypeTextColor, lblItemBackgroundColor, lblItemTextColor, lblItemAlternatingColor}
    End Function

    ''' <summary>
    ''' Each Tag names a text property of doc.ProjectInformation. Load reads it by that name, and
    ''' txtProject_Validating writes the box text back unchanged.
    ''' </summary>
    Private Function projectTexts() As TextBox()
        Return {txtJobNumber, txtSiteName, txtSiteAddress, txtSiteCity, txtSiteState, txtSiteZip,
                txtName, txtAddress, txtCity, txtState, txtZip, txtPhone, txtEmail}
    End Function

    ''' <summary>
    ''' Same Tag rule as projectTexts, but txtProjectNumber_Validating writes these back as Double
    ''' and only after validateNumTextBox accepts them.
    ''' </summary>
    Private Function projectNumbers() As TextBox()
        Return {txtOverheadMaterials, txtOverheadLabor, txtSalesTax, txtProfit, txtFees, txtDirectLabor, txtContractLabor}
    End Function

    ''' <summary>
    ''' Load fills this array and expenses() by position i, while the Validating handlers use each
    ''' box's Tag as the slot. Position i and Tag i must therefore stay the same number.
    ''' </summary>
    Private Function expenseDescriptions() As TextBox()
        Return {txtExpenseDescription0, txtExpenseDescription1, txtExpenseDescription2, txtExpenseDescription3, txtExpenseDescription4, txtExpenseDescription5, txtExpenseDescription6}
    End Function

    Private Function expenses() As TextBox()
        Return {txtExpense0, txtExpense1, txtExpense2, txtExpense3, txtExpense4, txtExpense5, txtExpense6}
    End Function

    Private Sub CsMaterialEstimateForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Material Estimate")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)
        ' Every project-data handler below writes into this document object, so edits go into the
        ' drawing that was active when the dialog opened.
        doc = csApp.ActiveDocument
        ' With cancelEvents True, the handlers that write settings ignore the control changes made
        ' below. Without it, setting cmbReportFont.SelectedItem or a check box would write
        ' straight back to csApp.Settings during loading.
        cancelEvents = True
        For Each txt As TextBox In projectTexts()
            txt.Text = CallByName(doc.ProjectInformation, txt.Tag, CallType.Get)
        Next
        For Each txt As TextBox In projectNumbers()
            txt.Text = CallByName(doc.ProjectInformation, txt.Tag, CallType.Get)
        Next
        ' Slot i here must match the Tag i that the expense Validating handlers use. With seven
        ' slots, the range is 0 to 6.
        For i As Integer = 0 To 6
            expenseDescriptions(i).Text = doc.ProjectInformation.CustomExpenseDescription(i)
            expenses(i).Text = doc.ProjectInformation.CustomExpense(i)
        Next
        For Each chk As CheckBox In settingChecks()
            chk.Checked = CallByName(csApp.Settings, chk.Tag, CallType.Get)
        Next
        For Each lbl As Label In colorLabels()
            ' The settings hold WPF colours, and convColor turns each one into the form colour the
            ' label can show.
            lbl.BackColor = convColor(CType(CallByName(csApp.Settings, lbl.Tag, CallType.Get), System.Windows.Media.Color))
        Next
        For Each family As FontFamily In FontFamily.Families
            cmbReportFont.Items.Add(family.Name)
        Next
        cmbReportFont.SelectedItem = csApp.Settings.MeFont
        txtLogoPath.Text = csApp.Settings.CompanyLogo
        cmbFittingsType.SelectedIndex = csApp.Settings.MeFittingsType
        txtFittingsPercent.Text = csApp.Settings.MeFittingsPercent
        ' The percent box is editable only for fittings type index 1.
        ' cmbFittingsType_SelectedIndexChanged keeps the same rule.
        txtFittingsPercent.Enabled = (csApp.Settings.MeFittingsType = 1)
        cmbReportPlantNameType.SelectedIndex = csApp.Settings.ReportPlantNameType
        cmbReportType.SelectedIndex = csApp.Settings.ReportType
        cmbReportFormat.SelectedIndex = csApp.Settings.ReportFormat
        cmbReportOutput.SelectedIndex = csApp.Settings.ReportOutput
        cmbPaperUnits.SelectedIndex = csApp.Settings.MePaperUnits
        cmbPaperOrientation.SelectedIndex = csApp.Settings.MePaperOrientation
        ' This call comes after cmbPaperUnits is set, and it reads the stored size and units to
        ' fill the boxes and unit labels.
        showPaperSize()
        loadFields()
        cancelEvents = False
    End Sub

    ''' <summary>
    ''' This pairs with the LoadFormSettings call in Load.
    ''' </summary>
    Private Sub CsMaterialEstimateForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>The paper size is kept in the chosen paper units (inches or millimetres).</summary>
    Private Sub showPaperSize()
        ' The rounding affects only the text shown. However, the Validating handlers store
        ' whatever text the box holds, so once focus leaves the box the rounded figure replaces
        ' the exact one, for example 8.2677 becomes 8.27.
        txtWidth.Text = Math.Round(csApp.Settings.MePaperWidth, 2)
        txtHeight.Text = Math.Round(csApp.Settings.MePaperHeight, 2)
        ' Units index 0 is inches and any other index is millimetres. The same test decides which
        ' conversion cmbPaperUnits_SelectedIndexChanged applies.
        Label53.Text = If(csApp.Settings.MePaperUnits = 0, "in", "mm")
        Label54.Text = Label53.Text
    End Sub

    ''' <summary>The nine estimate columns in report order, checked when they are printed.</summary>
    Private Sub loadFields()
        ' Setting Checked on list items raises lvFields_ItemCheck, so events are held off while
        ' the list is rebuilt. The earlier value is restored afterwards, so a call from Load,
        ' where cancelEvents is already True, stays suppressed until Load clears it.
        Dim keep As Boolean = cancelEvents
        cancelEvents = True
        lvFields.Items.Clear()
        For i As Integer = 0 To csApp.Settings.pMeFieldKey.Length - 1
            ' MeFieldChecked holds strings. lvFields_ItemCheck stores CStr of a Boolean, "True" or
            ' "False", and CBool reads that back here.
            lvFields.Items.Add(csApp.Settings.MeFieldKey(i)).Checked = CBool(csApp.Settings.MeFieldChecked(i))
        Next
        cancelEvents = keep
    End Sub

#Region "Report buttons"

    Private Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click
        viewReport(CsReportType.Estimate)
    End Sub

    Private Sub btnViewMaterial_Click(sender As Object, e As EventArgs) Handles btnViewMaterial.Click
        viewReport(CsReportType.Takeoff)
    End Sub

    Private Sub btnPlantCare_Click(sender As Object, e As EventArgs) Handles btnPlantCare.Click
        viewPlantCare()
    End Sub

    ''' <summary>The report captions are edited on the Language page of the options.</summary>
    Private Sub btnLanguageSettings_Click(sender As Object, e As EventArgs) Handles btnLanguageSettings.Click
        ' The options dialog is modal, and Using disposes it once ShowDialog returns.
        Using options As New CsOptions
            options.TabControl1.SelectedTab = options.tabPageLanguage
            options.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>While a report is on view this dialog steps aside; it closes with the viewer.</summary>
    Private Sub reportViewer_Load(sender As Object, e As EventArgs) Handles reportViewer.Load
        Me.Hide()
    End Sub

    Private Sub reportViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles reportViewer.FormClosing
        ' Me.Close raises this form's own FormClosing, so SaveFormSettings runs here as well.
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' Clicking the caption acts like clicking the report type combo: it focuses the combo and
        ' opens its list.
        cmbReportType.Focus()
        cmbReportType.DroppedDown = True
    End Sub

#End Region

#Region "Report settings"

    Private Sub chkSetting_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaxDirectLabor.CheckedChanged, chkApplyDiscountRate.CheckedChanged,
            chkShowIrrigation.CheckedChanged, chkShowLandscape.CheckedChanged, chkShowLighting.CheckedChanged, chkShowDrainage.CheckedChanged,
            chkShowPartNumberInMaterialList.CheckedChanged, chkListFillMaterialsByArea.CheckedChanged, chkShowPlantCareGeneralNotes.CheckedChanged,
            chkShowCompanyInformation.CheckedChanged, chkHighlightAlternatingItems.CheckedChanged, chkShowGrid.CheckedChanged
        ' sender and its Tag and Checked are late-bound here, so the write succeeds only when the
        ' Tag matches a settings property name.
        If Not cancelEvents Then CallByName(csApp.Settings, sender.Tag, CallType.Let, sender.Checked)
    End Sub

    Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblTitleBackgroundColor.Click, lblTitleTextColor.Click, lblGroupBackgroundColor.Click,
            lblGroupTextColor.Click, lblColumnBackgroundColor.Click, lblColumnTextColor.Click, lblItemTypeBackgroundColor.Click, lblItemTypeTextColor.Click,
            lblItemBackgroundColor.Click, lblItemTextColor.Click, lblItemAlternatingColor.Click
        Dim lbl As Label = sender
        ' The current colour is passed in as the starting choice, and the result comes back
        ' untyped as Object.
        Dim result = GetColorFromDialog(CallByName(csApp.Settings, lbl.Tag, CallType.Get))
        ' Only a Color result is stored. Nothing (cancel) leaves the colour unchanged.
        If result IsNot Nothing AndAlso result.GetType().Name = "Color" Then
            CallByName(csApp.Settings, lbl.Tag, CallType.Let, result)
            ' The label is repainted only after the new colour is stored, so the label never shows
            ' a colour the settings lack.
            lbl.BackColor = convColor(CType(result, System.Windows.Media.Color))
        End If
    End Sub

    Private Sub cmbReportFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportFont.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.MeFont = CStr(cmbReportFont.SelectedItem)
    End Sub

    Private Sub cmbReportSetting_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportType.SelectedIndexChanged, cmbReportFormat.SelectedIndexChanged,
            cmbReportOutput.SelectedIndexChanged, cmbReportPlantNameType.SelectedIndexChanged, cmbPaperOrientation.SelectedIndexChanged
        ' One handler serves five combos. Any sender not matched by the first four tests falls to
        ' the final Else and writes MePaperOrientation, so a combo added to the Handles list needs
        ' its own branch.
        If cancelEvents Then Exit Sub
        If sender Is cmbReportType Then
            csApp.Settings.ReportType = cmbReportType.SelectedIndex
        ElseIf sender Is cmbReportFormat Then
            csApp.Settings.ReportFormat = cmbReportFormat.SelectedIndex
        ElseIf sender Is cmbReportOutput Then
            csApp.Settings.ReportOutput = cmbReportOutput.SelectedIndex
        ElseIf sender Is cmbReportPlantNameType Then
            csApp.Settings.ReportPlantNameType = cmbReportPlantNameType.SelectedIndex
        Else
            csApp.Settings.MePaperOrientation = cmbPaperOrientation.SelectedIndex
        End If
    End Sub

    Private Sub cmbFittingsType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFittingsType.SelectedIndexChanged
        If cancelEvents Then Exit Sub
        csApp.Settings.MeFittingsType = cmbFittingsType.SelectedIndex
        ' This keeps the percent box's enabled state in step with the stored type, using the same
        ' index-1 rule as Load.
        txtFittingsPercent.Enabled = (cmbFittingsType.SelectedIndex = 1)
    End Sub

    Private Sub txtFittingsPercent_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtFittingsPercent.Validating
        ' On invalid text, e.Cancel keeps focus in the box until the text is corrected, and the
        ' setting keeps its last accepted value.
        If validateNumTextBox(txtFittingsPercent) Then csApp.Settings.MeFittingsPercent = CDbl(txtFittingsPercent.Text) Else e.Cancel = True
    End Sub

    ''' <summary>Changing the paper units converts the kept paper size to the new units.</summary>
    Private Sub cmbPaperUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPaperUnits.SelectedIndexChanged
        ' If the stored units already equal the selection, nothing is converted, so the size is
        ' never converted twice into the same units.
        If cancelEvents OrElse cmbPaperUnits.SelectedIndex = csApp.Settings.MePaperUnits Then Exit Sub
        If cmbPaperUnits.SelectedIndex = 0 Then
            ' The width and height are converted while MePaperUnits still holds the old units. The
            ' units are updated only after that, and showPaperSize runs last so the boxes and
            ' labels agree.
            csApp.Settings.MePaperWidth = convMmToInches(csApp.Settings.MePaperWidth)
            csApp.Settings.MePaperHeight = convMmToInches(csApp.Settings.MePaperHeight)
        Else
            csApp.Settings.MePaperWidth = convInchesToMm(csApp.Settings.MePaperWidth)
            csApp.Settings.MePaperHeight = convInchesToMm(csApp.Settings.MePaperHeight)
        End If
        csApp.Settings.MePaperUnits = cmbPaperUnits.SelectedIndex
        showPaperSize()
    End Sub

    Private Sub txtWidth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtWidth.Validating
        ' Like the fittings percent, a rejected value cancels the focus change, and the stored
        ' width is left as it was.
        If validateNumTextBox(txtWidth, , True) Then csApp.Settings.MePaperWidth = CDbl(txtWidth.Text) Else e.Cancel = True
    End Sub

    Private Sub txtHeight_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtHeight.Validating
        If validateNumTextBox(txtHeight, , True) Then csApp.Settings.MePaperHeight = CDbl(txtHeight.Text) Else e.Cancel = True
    End Sub

    ''' <summary>A paper from the printer list; its size comes in hundredths of an inch.</summary>
    Private Sub btnPaper_Click(sender As Object, e As EventArgs) Handles btnPaper.Click
        Using paperForm As New CsPaperSizeForm
            paperForm.PaperUnits = If(cmbPaperUnits.SelectedIndex = 0, CsPaperUnits.Inches, CsPaperUnits.MM)
            If paperForm.ShowDialog(Me) = DialogResult.OK AndAlso paperForm.SelectedPaperSize IsNot Nothing Then
                ' Dividing by 100 gives inches, for example 850 by 1100 becomes 8.5 by 11. In
                ' millimetre mode, the next lines convert those inches before storing them.
                Dim w As Double = paperForm.SelectedPaperSize.Width / 100
                Dim h As Double = paperForm.SelectedPaperSize.Height / 100
                csApp.Settings.MePaperWidth = If(cmbPaperUnits.SelectedIndex = 0, w, convInchesToMm(w))
                csApp.Settings.MePaperHeight = If(cmbPaperUnits.SelectedIndex = 0, h, convInchesToMm(h))
                showPaperSize()
            End If
        End Using
    End Sub

    ''' <summary>ItemCheck comes before the check changes, so the new state is e.NewValue.</summary>
    Private Sub lvFields_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lvFields.ItemCheck
        ' e.Index matches the MeFieldChecked index because loadFields adds the items in key order.
        ' The value is stored as "True" or "False" text for loadFields to read with CBool.
        If Not cancelEvents Then csApp.Settings.MeFieldChecked(e.Index) = CStr(e.NewValue = CheckState.Checked)
    End Sub

    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        moveField(-1)
    End Sub

    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        moveField(1)
    End Sub

    ''' <summary>Swaps the selected column with its neighbour, which changes the report's column order.</summary>
    Private Sub moveField(ByVal direction As Integer)
        ' With nothing selected this does nothing, and with several items selected only the first
        ' one moves.
        If lvFields.SelectedIndices.Count = 0 Then Exit Sub
        Dim i As Integer = lvFields.SelectedIndices(0)
        Dim j As Integer = i + direction
        ' A target outside the list does nothing. For example, the top item moving up gives j =
        ' -1.
        If j < 0 Or j >= lvFields.Items.Count Then Exit Sub
        ' The key and its printed flag are swapped together, so each column keeps its own check
        ' state at its new position.
        Dim key As String = csApp.Settings.MeFieldKey(i)
        Dim checked As String = csApp.Settings.MeFieldChecked(i)
        csApp.Settings.MeFieldKey(i) = csApp.Settings.MeFieldKey(j)
        csApp.Settings.MeFieldChecked(i) = csApp.Settings.MeFieldChecked(j)
        csApp.Settings.MeFieldKey(j) = key
        csApp.Settings.MeFieldChecked(j) = checked
        ' Rebuilding the list drops the selection. The moved item is reselected at j, so repeated
        ' clicks keep moving the same column.
        loadFields()
        lvFields.Items(j).Selected = True
        lvFields.Focus()
    End Sub

#End Region

#Region "Company logo"

    Private Sub txtLogoPath_TextChanged(sender As Object, e As EventArgs) Handles txtLogoPath.TextChanged
        ' The earlier bitmap is released before any new load. Since this runs on every text
        ' change, typing a path tries a load at each keystroke.
        If logoImage IsNot Nothing Then logoImage.Dispose()
        logoImage = Nothing
        lblLogoSize.Text = ""
        If txtLogoPath.Text <> "" AndAlso IO.File.Exists(txtLogoPath.Text) Then
            Try
                ' The loaded image is copied into a new Bitmap and then disposed, so the preview
                ' does not keep the file open the way an image from Image.FromFile does.
                Using img As Image = Image.FromFile(txtLogoPath.Text)
                    logoImage = New Bitmap(img)
                End Using
                lblLogoSize.Text = logoImage.Width & " x " & logoImage.Height
            Catch ex As Exception
                ' Any load failure leaves logoImage as Nothing, so picLogo_Paint draws an empty
                ' box.
                lblLogoSize.Text = "Not an image"
            End Try
        End If
        picLogo.Invalidate()
    End Sub

    Private Sub txtLogoPath_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtLogoPath.Validating
        ' The typed path is stored only when focus leaves the box, while btnBrowse_Click stores
        ' the chosen file at once.
        csApp.Settings.CompanyLogo = txtLogoPath.Text
    End Sub

    ''' <summary>The logo is drawn whole, as large as the box allows, centred.</summary>
    Private Sub picLogo_Paint(sender As Object, e As PaintEventArgs) Handles picLogo.Paint
        If logoImage Is Nothing Then Exit Sub
        Dim box As Size = picLogo.ClientSize
        ' The factor fits both sides, and small logos are enlarged too. For example, a 200x100 box
        ' and a 400x100 logo give f = min(0.5, 1) = 0.5, so the logo is drawn 200x50 at (0, 25).
        Dim f As Double = Math.Min(box.Width / logoImage.Width, box.Height / logoImage.Height)
        Dim w As Integer = CInt(logoImage.Width * f)
        Dim h As Integer = CInt(logoImage.Height * f)
        e.Graphics.DrawImage(logoImage, (box.Width - w) \ 2, (box.Height - h) \ 2, w, h)
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using ofd As New OpenFileDialog
            ofd.Filter = "Images (*.jpg;*.jpeg;*.png;*.bmp;*.gif)|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
            If ofd.ShowDialog(Me) = DialogResult.OK Then
                ' Setting Text raises txtLogoPath_TextChanged, which loads the preview.
                txtLogoPath.Text = ofd.FileName
                csApp.Settings.CompanyLogo = ofd.FileName
            End If
        End Using
    End Sub

#End Region

#Region "Project data (kept in the drawing)"

    Private Sub txtProject_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtJobNumber.Validating, txtSiteName.Validating,
            txtSiteAddress.Validating, txtSiteCity.Validating, txtSiteState.Validating, txtSiteZip.Validating, txtName.Validating, txtAddress.Validating,
            txtCity.Validating, txtState.Validating, txtZip.Validating, txtPhone.Validating, txtEmail.Validating
        ' Any text is accepted and written each time focus leaves one of these boxes.
        CallByName(doc.ProjectInformation, sender.Tag, CallType.Let, sender.Text)
    End Sub

    ''' <summary>Markups (percent) and labor or fee amounts.</summary>
    Private Sub txtProjectNumber_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtOverheadMaterials.Validating,
            txtOverheadLabor.Validating, txtSalesTax.Validating, txtProfit.Validating, txtFees.Validating, txtDirectLabor.Validating, txtContractLabor.Validating
        ' The value is stored as a Double only after validateNumTextBox passes. Otherwise focus
        ' stays in the box and the drawing keeps its old value.
        If validateNumTextBox(sender) Then CallByName(doc.ProjectInformation, sender.Tag, CallType.Let, CDbl(sender.Text)) Else e.Cancel = True
    End Sub

    ''' <summary>The seven custom expenses; each box's Tag is its slot (0 to 6).</summary>
    Private Sub txtExpenseDescription_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtExpenseDescription0.Validating,
            txtExpenseDescription1.Validating, txtExpenseDescription2.Validating, txtExpenseDescription3.Validating, txtExpenseDescription4.Validating,
            txtExpenseDescription5.Validating, txtExpenseDescription6.Validating
        ' The box's Tag, turned into an integer, picks the slot, so the Tags must run 0 to 6 as in
        ' Load.
        doc.ProjectInformation.CustomExpenseDescription(CInt(sender.Tag)) = sender.Text
    End Sub

    Private Sub txtExpense_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtExpense0.Validating, txtExpense1.Validating,
            txtExpense2.Validating, txtExpense3.Validating, txtExpense4.Validating, txtExpense5.Validating, txtExpense6.Validating
        ' A rejected amount keeps focus in the box and leaves that slot in the drawing unchanged.
        If validateNumTextBox(sender) Then doc.ProjectInformation.CustomExpense(CInt(sender.Tag)) = CDbl(sender.Text) Else e.Cancel = True
    End Sub

#End Region

End Class
