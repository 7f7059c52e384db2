Imports WColor = System.Windows.Media.Color

''' <summary>
''' The fill builder's behaviour: the tab picks the fill type, the controls on each tab edit the
''' fill, the preview draws it, and every change raises FillChanged. Apply raises ApplyFill.
''' </summary>
Partial Public Class CsFillBuilder

    ''' <summary>
    ''' Where the builder sits. Selection: Apply puts the fill on the drawing's selection (the fill
    ''' dialog). Plant: the fill of a plant size. Properties: a fill setting with nothing to apply
    ''' it to, so Apply is hidden.
    ''' </summary>
    Public Enum CsFillFormType
        Selection
        Plant
        Properties
    End Enum

    ''' <summary>
    ''' Handlers of FillChanged and ApplyFill take no arguments, so a host reads the Fill property
    ''' to get the current values, as CsFillForm does when Apply is raised.
    ''' </summary>
    Public Delegate Sub FillChangedEventHandler()
    Public Delegate Sub ApplyFillEventHandler()

    ''' <summary>
    ''' The fill being built. Setting it shows its values in the controls without raising
    ''' FillChanged.
    ''' </summary>
    Public Property Fill As CsFill
        Get
            ' Returns pFill itself, not a copy; CsFillForm assigns a clone of the selection's
            ' fill, so edits reach the entities only through Apply.
            Return pFill
        End Get
        Set(value As CsFill)
            ' Nothing is replaced by a new CsFill, so pFill is never Nothing after a set and the
            ' handlers below use it without checks.
            pFill = If(value, New CsFill)
            ' setControls raises cancelEvents while it copies values in, which is why assigning
            ' Fill does not raise FillChanged.
            setControls()
        End Set
    End Property

    Public Property FormType As CsFillFormType
        Get
            Return pFormType
        End Get
        Set(value As CsFillFormType)
            pFormType = value
            ' Only Properties hides Apply; Selection and Plant leave it visible.
            btnApply.Visible = (value <> CsFillFormType.Properties)
        End Set
    End Property

    ''' <summary>Whether the "Hide Fill Border" box is offered.</summary>
    Public Property ShowHideEntityOutline As Boolean
        Get
            Return pShowHideEntityOutline
        End Get
        Set(value As Boolean)
            pShowHideEntityOutline = value
            chkHideEntityOutline.Visible = value
        End Set
    End Property

    Private Sub CsFillBuilder_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Builds the preview's WPF tree: three DrawingVisual layers added in the order ground
        ' (bdv), fill (fdv), outline (dv), so the outline draws on top of the fill and the fill on
        ' top of the white ground.
        ElementHost.Child = canvas
        canvas.Children.Add(drawingHost)
        drawingHost.Children.Add(bdv)
        drawingHost.Children.Add(fdv)
        drawingHost.Children.Add(dv)
        ' Insets the preview square 20 units from the canvas corner.
        System.Windows.Controls.Canvas.SetLeft(drawingHost, 20)
        System.Windows.Controls.Canvas.SetTop(drawingHost, 20)
        ' Running the setters again applies the visibility of btnApply and chkHideEntityOutline
        ' for values assigned before the form loaded.
        FormType = pFormType
        ShowHideEntityOutline = pShowHideEntityOutline
        setControls()
    End Sub

    ''' <summary>Shows the fill's values in the controls and redraws the preview.</summary>
    Private Sub setControls()
        ' While set, every change handler returns early, so copying values into the controls
        ' neither writes back into pFill nor raises FillChanged; it must be cleared before
        ' updatePreview.
        cancelEvents = True
        For Each page As TabPage In tabMain.TabPages
            ' Each type tab's Tag holds the CsFillType value as text, so the tab whose Tag equals
            ' the fill's numeric type is selected; the Template tab's Tag is "Template" and never
            ' matches.
            If CStr(page.Tag) = CStr(CInt(pFill.Type)) Then tabMain.SelectedTab = page
        Next
        ' Colour labels show the colour without alpha; the transparency is shown on the matching
        ' opacity slider.
        lblSolidColor.BackColor = opaque(pFill.SolidColor)
        sliderSolidOpacity.Value = toPercent(pFill.SolidColor)
        lblLinearGradiantColor1.BackColor = opaque(pFill.GradiantColor1)
        lblLinearGradiantColor2.BackColor = opaque(pFill.GradiantColor2)
        ' The linear and radial tabs share GradiantColor1 and GradiantColor2, so both sets of
        ' labels and sliders show the same values.
        lblRadialGradiantColor1.BackColor = opaque(pFill.GradiantColor1)
        lblRadialGradiantColor2.BackColor = opaque(pFill.GradiantColor2)
        sliderLinearGradiantOpacity1.Value = toPercent(pFill.GradiantColor1)
        sliderLinearGradiantOpacity2.Value = toPercent(pFill.GradiantColor2)
        sliderRadialGradiantOpacity1.Value = toPercent(pFill.GradiantColor1)
        sliderRadialGradiantOpacity2.Value = toPercent(pFill.GradiantColor2)
        txtLinearGradiantAngle.Text = pFill.LinearGradiantAngle
        cmbHatchPattern.HatchPattern = pFill.HatchName
        lblHatchColor.BackColor = opaque(pFill.HatchColor)
        lblHatchBackgroundColor.BackColor = opaque(pFill.HatchBackgroundColor)
        sliderHatchOpacity.Value = toPercent(pFill.HatchColor)
        sliderHatchBackgroundOpacity.Value = toPercent(pFill.HatchBackgroundColor)
        txtHatchAngle.Text = pFill.HatchAngle
        txtScale.Text = pFill.HatchScale
        picImage.Image = imageThumbnail(pFill.FillImage)
        ' ImageOpacity is already held as a percent, so it goes to the slider without toPercent.
        sliderImageOpacity.Value = pFill.ImageOpacity
        txtImageAngle.Text = pFill.ImageAngle
        txtImageScale.Text = pFill.ImageScale
        ' The enum value is used directly as the combo index, so the combo's items must be in the
        ' same order as CsFillRenderType.
        cmbRenderType.SelectedIndex = CInt(pFill.RenderType)
        txtRenderAngle.Text = pFill.RenderAngle
        txtRenderScale.Text = pFill.RenderScale
        chkHideEntityOutline.Checked = pFill.HideEntityOutline
        ' Repaints the centre dot at the fill's RadialGradientCenter.
        picRadiantGradiantCenter.Invalidate()
        cancelEvents = False
        updatePreview()
    End Sub

    ''' <summary>
    ''' Draws the fill into a tSize square: a white ground, the fill (hatches on their background
    ''' colour) with the render texture as its mask, and the outline unless it is hidden.
    ''' </summary>
    Private Sub updatePreview()
        ' A hatch tile is sized from the paper of a drawing; with none open it cannot be built.
        If pFill.Type <> CsFillType.Hatch OrElse pFill.ParentEntity IsNot Nothing OrElse csApp.ActiveDocument IsNot Nothing Then pFill.Update()
        ' All three layers draw this same square, so ground, fill and outline line up exactly.
        Dim rect As New System.Windows.Rect(0, 0, tSize, tSize)
        Using dc As System.Windows.Media.DrawingContext = bdv.RenderOpen()
            dc.DrawRectangle(System.Windows.Media.Brushes.White, Nothing, rect)
        End Using
        ' The mask is set on the fill layer only, so the render texture shapes the fill while the
        ' white ground and the outline stay whole.
        fdv.OpacityMask = If(pFill.RenderType = CsFillRenderType.None, Nothing, pFill.RenderBrush)
        Using dc As System.Windows.Media.DrawingContext = fdv.RenderOpen()
            ' A hatch's background colour is drawn first, inside the masked layer, and the hatch
            ' brush goes over it.
            If pFill.Type = CsFillType.Hatch Then dc.DrawRectangle(New System.Windows.Media.SolidColorBrush(pFill.HatchBackgroundColor), Nothing, rect)
            Dim brush As System.Windows.Media.Brush = pFill.FillBrush(pFill.SolidColor)
            ' With no brush, only the ground and any hatch background are drawn.
            If brush IsNot Nothing Then dc.DrawRectangle(brush, Nothing, rect)
        End Using
        Using dc As System.Windows.Media.DrawingContext = dv.RenderOpen()
            If Not pFill.HideEntityOutline Then dc.DrawRectangle(Nothing, New System.Windows.Media.Pen(System.Windows.Media.Brushes.Black, 1), rect)
        End Using
    End Sub

    ''' <summary>Redraws and tells the host form, unless the controls are being filled.</summary>
    Private Sub fillChangedByUser()
        If cancelEvents Then Exit Sub
        updatePreview()
        RaiseEvent FillChanged()
    End Sub

    Private Shared Function opaque(ByVal c As WColor) As System.Drawing.Color
        ' Keeps only R, G and B, so a half-transparent colour shows at full strength on a label.
        Return System.Drawing.Color.FromArgb(c.R, c.G, c.B)
    End Function

    Private Shared Function toPercent(ByVal c As WColor) As Integer
        ' Maps alpha 0 to 255 onto 0 to 100, rounded; e.g. A = 128 gives 128 * 100 / 255 = 50.2,
        ' shown as 50.
        Return CInt(c.A * 100 / 255)
    End Function

    Private Shared Function withAlpha(ByVal c As WColor, ByVal percent As Integer) As WColor
        ' The reverse of toPercent; e.g. 50 gives 127.5, which CByte rounds to the even 128, so 50
        ' percent reads back as 50.
        Return WColor.FromArgb(CByte(percent * 255 / 100), c.R, c.G, c.B)
    End Function

    ''' <summary>
    ''' Asks for a new colour in place of color, keeping its alpha, and shows it on the labels;
    ''' False on cancel.
    ''' </summary>
    Private Shared Function pickColor(ByRef color As WColor, ParamArray labels() As Label) As Boolean
        Dim result = GetColorFromDialog(color)
        ' A result that is Nothing or not a Color counts as a cancel and leaves the colour
        ' unchanged.
        If result Is Nothing OrElse result.GetType().Name <> "Color" Then Return False
        Dim c As WColor = result
        ' The old alpha is kept, so picking a colour never changes the opacity slider; because
        ' color is ByRef, the new value is written back into the fill member passed in.
        color = WColor.FromArgb(color.A, c.R, c.G, c.B)
        For Each lbl As Label In labels
            lbl.BackColor = opaque(color)
        Next
        Return True
    End Function

    Private Shared Function imageThumbnail(ByVal img As System.Windows.Media.Imaging.BitmapSource) As System.Drawing.Bitmap
        If img Is Nothing Then Return Nothing
        ' Converts a WPF bitmap to a GDI+ Bitmap by PNG-encoding it into a memory stream; GDI+
        ' needs that stream to stay open as long as the Bitmap is used.
        Dim encoder As New System.Windows.Media.Imaging.PngBitmapEncoder()
        encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(img))
        Dim ms As New IO.MemoryStream()
        encoder.Save(ms)
        Return New System.Drawing.Bitmap(ms)
    End Function

#Region "Fill type and colours"

    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
        ' With no tab selected there is no Tag to read.
        If tabMain.SelectedTab Is Nothing Then Exit Sub
        ' Showing the Template tab only fills the template list; the fill keeps the type of the
        ' tab left.
        If CStr(tabMain.SelectedTab.Tag) = "Template" Then
            loadTemplates()
        ElseIf Not cancelEvents Then
            ' The numeric text of the Tag becomes the fill type; cancelEvents stops setControls'
            ' own tab selection from coming back through here.
            pFill.Type = CInt(tabMain.SelectedTab.Tag)
            fillChangedByUser()
        End If
    End Sub

    Private Sub lblSolidColor_Click(sender As Object, e As EventArgs) Handles lblSolidColor.Click
        If pickColor(pFill.SolidColor, lblSolidColor) Then fillChangedByUser()
    End Sub

    Private Sub lblGradiantColor1_Click(sender As Object, e As EventArgs) Handles lblLinearGradiantColor1.Click, lblRadialGradiantColor1.Click
        ' One handler serves the colour-1 labels of both gradient tabs and updates both, since
        ' they share the colour.
        If pickColor(pFill.GradiantColor1, lblLinearGradiantColor1, lblRadialGradiantColor1) Then fillChangedByUser()
    End Sub

    Private Sub lblGradiantColor2_Click(sender As Object, e As EventArgs) Handles lblLinearGradiantColor2.Click, lblRadialGradiantColor2.Click
        If pickColor(pFill.GradiantColor2, lblLinearGradiantColor2, lblRadialGradiantColor2) Then fillChangedByUser()
    End Sub

    Private Sub lblHatchColor_Click(sender As Object, e As EventArgs) Handles lblHatchColor.Click
        If pickColor(pFill.HatchColor, lblHatchColor) Then fillChangedByUser()
    End Sub

    Private Sub lblHatchBackgroundColor_Click(sender As Object, e As EventArgs) Handles lblHatchBackgroundColor.Click
        If pickColor(pFill.HatchBackgroundColor, lblHatchBackgroundColor) Then fillChangedByUser()
    End Sub

    ''' <summary>The opacity sliders set the alpha of their colour (0 to 100 percent).</summary>
    Private Sub sliderOpacity_ValueChanged(sender As Object, e As EventArgs) Handles sliderSolidOpacity.ValueChanged, sliderLinearGradiantOpacity1.ValueChanged,
            sliderLinearGradiantOpacity2.ValueChanged, sliderRadialGradiantOpacity1.ValueChanged, sliderRadialGradiantOpacity2.ValueChanged,
            sliderHatchOpacity.ValueChanged, sliderHatchBackgroundOpacity.ValueChanged, sliderImageOpacity.ValueChanged
        If cancelEvents Then Exit Sub
        ' All the handled sliders are CsSliderNumBox controls whose value is a percent.
        Dim v As Integer = CType(sender, CsSliderNumBox).Value
        If sender Is sliderSolidOpacity Then
            pFill.SolidColor = withAlpha(pFill.SolidColor, v)
        ElseIf sender Is sliderLinearGradiantOpacity1 Or sender Is sliderRadialGradiantOpacity1 Then
            pFill.GradiantColor1 = withAlpha(pFill.GradiantColor1, v)
        ElseIf sender Is sliderLinearGradiantOpacity2 Or sender Is sliderRadialGradiantOpacity2 Then
            pFill.GradiantColor2 = withAlpha(pFill.GradiantColor2, v)
        ElseIf sender Is sliderHatchOpacity Then
            pFill.HatchColor = withAlpha(pFill.HatchColor, v)
        ElseIf sender Is sliderHatchBackgroundOpacity Then
            pFill.HatchBackgroundColor = withAlpha(pFill.HatchBackgroundColor, v)
        Else
            pFill.ImageOpacity = v
        End If
        fillChangedByUser()
    End Sub

#End Region

#Region "Angles and scales"

    ''' <summary>A gradient angle is kept within 0 to under 360, the range the fill's brush takes.</summary>
    Private Sub txtLinearGradiantAngle_TextChanged(sender As Object, e As EventArgs) Handles txtLinearGradiantAngle.TextChanged
        If cancelEvents OrElse Not IsNumeric(txtLinearGradiantAngle.Text) Then Exit Sub
        ' VB's Mod keeps the sign of the dividend, so negatives are shifted up; e.g. -30 gives -30
        ' and then 330, and 725 gives 5.
        Dim a As Double = CDbl(txtLinearGradiantAngle.Text) Mod 360
        pFill.LinearGradiantAngle = If(a < 0, a + 360, a)
        fillChangedByUser()
    End Sub

    Private Sub txtAngle_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtLinearGradiantAngle.Validating, txtHatchAngle.Validating, txtRenderAngle.Validating
        ' Cancelling keeps the focus in the box until its text is a valid number.
        If Not validateNumTextBox(sender) Then e.Cancel = True
    End Sub

    Private Sub txtHatchAngle_TextChanged(sender As Object, e As EventArgs) Handles txtHatchAngle.TextChanged
        If cancelEvents OrElse Not IsNumeric(txtHatchAngle.Text) Then Exit Sub
        ' Unlike the gradient angle, the hatch angle is stored as typed, without wrapping to 0 to
        ' 360.
        pFill.HatchAngle = CDbl(txtHatchAngle.Text)
        fillChangedByUser()
    End Sub

    ''' <summary>The hatch and image scales must be above zero; the image angle may be any number.</summary>
    Private Sub txtScaleOrImageAngle_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtScale.Validating, txtImageAngle.Validating, txtImageScale.Validating
        Dim txt As TextBox = sender
        ' These three values are committed on Validating rather than per keystroke, so the fill
        ' changes only when focus leaves the box with a valid number.
        If Not validateNumTextBox(txt, , txt IsNot txtImageAngle) Then
            e.Cancel = True
            Exit Sub
        End If
        If txt Is txtScale Then
            pFill.HatchScale = CDbl(txt.Text)
        ElseIf txt Is txtImageAngle Then
            pFill.ImageAngle = CDbl(txt.Text)
        Else
            pFill.ImageScale = CDbl(txt.Text)
        End If
        fillChangedByUser()
    End Sub

    Private Sub txtRenderAngle_TextChanged(sender As Object, e As EventArgs) Handles txtRenderAngle.TextChanged
        If cancelEvents OrElse Not IsNumeric(txtRenderAngle.Text) Then Exit Sub
        pFill.RenderAngle = CDbl(txtRenderAngle.Text)
        fillChangedByUser()
    End Sub

    Private Sub txtRenderScale_TextChanged(sender As Object, e As EventArgs) Handles txtRenderScale.TextChanged
        ' A zero, negative or non-numeric entry is ignored while typing, so the fill keeps its
        ' last valid scale.
        If cancelEvents OrElse Not IsNumeric(txtRenderScale.Text) OrElse CDbl(txtRenderScale.Text) <= 0 Then Exit Sub
        pFill.RenderScale = CDbl(txtRenderScale.Text)
        fillChangedByUser()
    End Sub

    ''' <summary>Validated cannot refuse the entry, so text that is no scale shows the kept value again.</summary>
    Private Sub txtRenderScale_Validated(sender As Object, e As EventArgs) Handles txtRenderScale.Validated
        If Not IsNumeric(txtRenderScale.Text) OrElse CDbl(txtRenderScale.Text) <= 0 Then txtRenderScale.Text = pFill.RenderScale
    End Sub

    Private Sub cmbRenderType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRenderType.SelectedIndexChanged
        If cancelEvents Then Exit Sub
        ' The combo index becomes the render type, relying on the same ordering as setControls.
        pFill.RenderType = cmbRenderType.SelectedIndex
        fillChangedByUser()
    End Sub

    Private Sub chkHideEntityOutline_CheckedChanged(sender As Object, e As EventArgs) Handles chkHideEntityOutline.CheckedChanged
        If cancelEvents Then Exit Sub
        pFill.HideEntityOutline = chkHideEntityOutline.Checked
        fillChangedByUser()
    End Sub

#End Region

#Region "Radial gradient centre"

    ''' <summary>A dot marks the gradient origin, held as a fraction (0 to 1) of the box.</summary>
    Private Sub picRadiantGradiantCenter_Paint(sender As Object, e As PaintEventArgs) Handles picRadiantGradiantCenter.Paint
        ' The centre is a fraction of the box; e.g. (0.5, 0.25) on a 100 by 80 box puts the dot at
        ' (50, 20).
        Dim x As Single = CSng(pFill.RadialGradientCenter.X * picRadiantGradiantCenter.ClientSize.Width)
        Dim y As Single = CSng(pFill.RadialGradientCenter.Y * picRadiantGradiantCenter.ClientSize.Height)
        ' A 6-pixel dot centred on that point.
        e.Graphics.FillEllipse(System.Drawing.Brushes.Black, x - 3, y - 3, 6, 6)
    End Sub

    Private Sub picRadiantGradiantCenter_MouseDown(sender As Object, e As MouseEventArgs) Handles picRadiantGradiantCenter.MouseDown
        If e.Button = MouseButtons.Left Then setGradientCenter(e.Location)
    End Sub

    Private Sub picRadiantGradiantCenter_MouseMove(sender As Object, e As MouseEventArgs) Handles picRadiantGradiantCenter.MouseMove
        ' Moving with the left button held drags the centre.
        If e.Button = MouseButtons.Left Then setGradientCenter(e.Location)
    End Sub

    Private Sub setGradientCenter(ByVal p As System.Drawing.Point)
        Dim sz As System.Drawing.Size = picRadiantGradiantCenter.ClientSize
        ' Clamps each fraction to 0 to 1, so dragging outside the box pins the centre to its edge;
        ' e.g. X = 150 on a width of 100 gives 1.5, then 1.
        pFill.RadialGradientCenter = New System.Windows.Point(Math.Min(1, Math.Max(0, p.X / sz.Width)), Math.Min(1, Math.Max(0, p.Y / sz.Height)))
        picRadiantGradiantCenter.Invalidate()
        fillChangedByUser()
    End Sub

#End Region

#Region "Hatch and image"

    Private Sub cmbHatchPattern_HatchChanged() Handles cmbHatchPattern.HatchChanged
        If cancelEvents Then Exit Sub
        pFill.HatchName = cmbHatchPattern.HatchPattern
        fillChangedByUser()
    End Sub

    ''' <summary>Reads the hatch pattern file again and redraws with the new definitions.</summary>
    Private Sub btnReloadHatches_Click(sender As Object, e As EventArgs) Handles btnReloadHatches.Click
        ' After the definitions are reloaded, the current hatch name is selected again under
        ' cancelEvents, so the combo's HatchChanged is not taken as a user edit and FillChanged is
        ' not raised.
        loadHatches()
        cancelEvents = True
        cmbHatchPattern.HatchPattern = pFill.HatchName
        cancelEvents = False
        updatePreview()
    End Sub

    Private Sub btnImageSelect_Click(sender As Object, e As EventArgs) Handles btnImageSelect.Click
        ' The screen point at the panel's bottom-left corner, so the image chooser opens just
        ' below the panel.
        Dim p As System.Drawing.Point = panelFillImage.PointToScreen(New System.Drawing.Point(0, panelFillImage.Height))
        imageSelection.Location = p
        imageSelection.Show()
        imageSelection.SelectedCategory = pFill.ImageCategory
    End Sub

    Private Sub imageSelection_ImageChanged() Handles imageSelection.ImageChanged
        ' Category and name are stored alongside the image, and the category is what
        ' btnImageSelect_Click preselects next time.
        pFill.FillImage = imageSelection.SelectedImage
        pFill.ImageCategory = imageSelection.SelectedCategory
        pFill.ImageName = imageSelection.SelectedName
        picImage.Image = imageThumbnail(pFill.FillImage)
        fillChangedByUser()
    End Sub

#End Region

#Region "Templates and apply"

    ''' <summary>Lists the saved fill templates (Misc database); each row's Tag is its TemplateId.</summary>
    Private Sub loadTemplates()
        ' The list is cleared and rebuilt each time the Template tab is shown or a template is
        ' saved.
        Dim rs As ADODB.Recordset = OpenQuery(mConn, "SELECT * FROM FillTemplates ORDER BY TemplateName")
        dgTemplates.Rows.Clear()
        While Not rs.EOF
            ' A throwaway fill used only to turn the stored type number into the text for the type
            ' column.
            Dim t As New CsFill
            t.Type = CInt(rs.Fields("FillType").Value)
            Dim img As System.Drawing.Image = Nothing
            ' An unreadable picture is skipped and the row is listed without an image.
            Try
                img = loadImageFromField(rs.Fields("TemplateImage"))
            Catch ex As Exception
            End Try
            Dim i As Integer = dgTemplates.Rows.Add(img, rs.Fields("TemplateName").Value, t.TypeName)
            dgTemplates.Rows(i).Tag = CStr(rs.Fields("TemplateId").Value)
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Private Sub dgTemplates_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgTemplates.CellClick
        If e.RowIndex < 0 Then Exit Sub
        ' On False nothing changes; on success setControls suppresses FillChanged, so it is raised
        ' here explicitly.
        If pFill.LoadTemplate(dgTemplates.Rows(e.RowIndex).Tag) Then
            setControls()
            RaiseEvent FillChanged()
        End If
    End Sub

    ''' <summary>Saves the current fill as a new template, with the preview as its picture.</summary>
    Private Sub btnTemplate_Click(sender As Object, e As EventArgs) Handles btnTemplate.Click
        Dim name As String = InputBox("Template Name: ", "New Fill Template", "New Fill Template")
        If name = "" Then Exit Sub
        ' Works on a clone so the id, name and image set for the template do not touch the fill
        ' being edited, which may still carry the id of a template loaded earlier.
        Dim t As CsFill = pFill.Clone()
        t.TemplateId = 0
        t.TemplateName = name
        ' At 96 dpi the bitmap is tSize pixels square; only the ground and fill layers are
        ' rendered, so the picture has the mask but no outline.
        Dim bmp As New System.Windows.Media.Imaging.RenderTargetBitmap(tSize, tSize, 96, 96, System.Windows.Media.PixelFormats.Pbgra32)
        bmp.Render(bdv)
        bmp.Render(fdv)
        t.TemplateImage = imageThumbnail(bmp)
        t.SaveTemplate()
        ' Refreshes the list only when it is on screen; otherwise it is rebuilt on the next visit
        ' to the tab.
        If CStr(tabMain.SelectedTab.Tag) = "Template" Then loadTemplates()
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' What Apply does is left to the host; CsFillForm applies the fill to the drawing's
        ' selection.
        RaiseEvent ApplyFill()
    End Sub

#End Region

End Class
