''' <summary>
''' Collects the pipe, sleeve width and fill used for sleeve placement, writing each choice into
''' csApp.Settings as it changes so the next opening restores it. On load, the defaults are applied
''' and then the category and pipe lists are filled from the database while change handlers are
''' muted. After that, picking a category saves its key and rebuilds the pipe list. OK loads the
''' chosen pipe record, hands the pipe, width and fill to the active document's SleevePlacement and
''' switches the document into sleeve placement mode.
''' </summary>
Public Class CsSleeveForm
    ''' <summary>
    ''' While True, the selection and fill handlers skip writing to settings. Without it, filling
    ''' the lists or applying defaults would overwrite the saved choices with whatever got selected
    ''' first.
    ''' </summary>
    Private cancelEvents As Boolean

    Public Sub loadCategories()
        Dim sql As String
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        sql = "SELECT * FROM PipeCategories ORDER BY Name ASC"
        rs.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
        While Not rs.EOF
            ' Each item carries the row's Key as its value. The row whose key equals the saved
            ' category becomes the selection as soon as it is added.
            addComboItem(cmbCategories, rs.Fields("Name").Value, rs.Fields("Key").Value)
            'Load last pipe category
            If CStr(rs.Fields("Key").Value) = csApp.Settings.SleevingPipeCategory Then cmbCategories.SelectedIndex = cmbCategories.Items.Count - 1
            rs.MoveNext()
        End While
        rs.Close()
        ' If no saved key matched, the first category (alphabetically) is selected. An empty table
        ' leaves nothing selected, and loadPipe then leaves the pipe list empty.
        If cmbCategories.Items.Count > 0 And cmbCategories.SelectedIndex < 0 Then cmbCategories.SelectedIndex = 0
    End Sub

    Private Sub loadPipe()
        Dim categoryKey As String
        Dim sql As String
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        cmbPipe.Items.Clear()
        ' With no category selected, the pipe list stays cleared and nothing is queried.
        If cmbCategories.SelectedIndex >= 0 Then categoryKey = cmbCategories.SelectedItem.Value Else Exit Sub
        ' Single quotes in the key are doubled so it stays inside the SQL literal, for example a'b
        ' becomes a''b. Sorting by inside diameter means the fallback selection below is the
        ' smallest pipe.
        sql = "SELECT Key, Description FROM Pipe WHERE PipeCategoryKey = '" & Replace(categoryKey, "'", "''") & "' ORDER BY InsideDiameter ASC"
        rs.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
        While Not rs.EOF
            addComboItem(cmbPipe, rs.Fields("Description").Value, rs.Fields("Key").Value)
            'Load last pipe
            If CStr(rs.Fields("Key").Value) = csApp.Settings.SleevingPipe Then cmbPipe.SelectedIndex = cmbPipe.Items.Count - 1
            rs.MoveNext()
        End While
        rs.Close()
        If cmbPipe.Items.Count > 0 And cmbPipe.SelectedIndex < 0 Then cmbPipe.SelectedIndex = 0
    End Sub

    Private Sub CsSleeveForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every way of closing, including OK and btnClose.
        SaveFormSettings(Me)
    End Sub

    Private Sub CsSleeveForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Pipe Placement")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)
        fillBuilder.ShowHideEntityOutline = False
        ' setDefaults runs inside the muted span, so any FillChanged it raises does not rewrite
        ' the saved fill with partly set values.
        cancelEvents = True
        setDefaults()
        Call loadCategories()
        ' Called explicitly because the category selection made during loadCategories was muted
        ' and did not trigger a reload.
        Call loadPipe()
        cancelEvents = False
    End Sub

    Private Sub setDefaults()
        Dim FillSettings As New CsFill
        ' Width is kept in feet in settings and shown in display units rounded to two decimals.
        txtWidth.Text = Math.Round(convFeetToUnits(csApp.Settings.SleevingWidth), 2)
        FillSettings.Type = csApp.Settings.SleevingFillType
        FillSettings.SolidColor = csApp.Settings.SleevingFillSolidColor
        FillSettings.GradiantColor1 = csApp.Settings.SleevingFillGradiantColor1
        FillSettings.GradiantColor2 = csApp.Settings.SleevingFillGradiantColor2
        FillSettings.LinearGradiantAngle = csApp.Settings.SleevingFillLinearGradiantAngle
        FillSettings.RadialGradientCenter = csApp.Settings.SleevingFillRadialGradiantCenter
        FillSettings.HatchName = csApp.Settings.SleevingFillHatchName
        FillSettings.HatchAngle = csApp.Settings.SleevingFillHatchAngle
        FillSettings.HatchScale = csApp.Settings.SleevingFillHatchScale
        FillSettings.HatchColor = csApp.Settings.SleevingFillHatchColor
        FillSettings.HatchBackgroundColor = csApp.Settings.SleevingFillHatchBackgroundColor
        FillSettings.RenderType = csApp.Settings.SleevingFillRenderType
        FillSettings.RenderAngle = csApp.Settings.SleevingFillRenderAngle
        FillSettings.RenderScale = csApp.Settings.SleevingFillRenderScale
        fillBuilder.Fill = FillSettings
    End Sub

    Private Sub cmbCategories_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbCategories.SelectedIndexChanged
        If Not cancelEvents Then
            ' The category key is saved before the reload. loadPipe then restores the saved pipe
            ' only if it belongs to this category.
            csApp.Settings.SleevingPipeCategory = cmbCategories.SelectedItem.Value
            ' The pipe selection made inside loadPipe is not muted, so SleevingPipe is updated
            ' too, for example to the first pipe of the new category.
            Call loadPipe()
        End If
    End Sub

    Private Sub cmbPipe_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbPipe.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.SleevingPipe = cmbPipe.SelectedItem.Value
    End Sub

    Private Sub txtWidth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtWidth.Validating
        If validateNumTextBox(txtWidth) Then
            ' Valid text is stored back in feet. Invalid text sets e.Cancel, which keeps focus in
            ' the box.
            csApp.Settings.SleevingWidth = convUnitsToFeet(CDbl(txtWidth.Text))
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub fillBuilder_FillChanged() Handles fillBuilder.FillChanged
        If Not cancelEvents Then
            ' Every fill property is copied back one by one, mirroring the order of setDefaults.
            csApp.Settings.SleevingFillType = fillBuilder.Fill.Type
            csApp.Settings.SleevingFillSolidColor = fillBuilder.Fill.SolidColor
            csApp.Settings.SleevingFillGradiantColor1 = fillBuilder.Fill.GradiantColor1
            csApp.Settings.SleevingFillGradiantColor2 = fillBuilder.Fill.GradiantColor2
            csApp.Settings.SleevingFillLinearGradiantAngle = fillBuilder.Fill.LinearGradiantAngle
            csApp.Settings.SleevingFillRadialGradiantCenter = fillBuilder.Fill.RadialGradientCenter
            csApp.Settings.SleevingFillHatchName = fillBuilder.Fill.HatchName
            csApp.Settings.SleevingFillHatchAngle = fillBuilder.Fill.HatchAngle
            csApp.Settings.SleevingFillHatchScale = fillBuilder.Fill.HatchScale
            csApp.Settings.SleevingFillHatchColor = fillBuilder.Fill.HatchColor
            csApp.Settings.SleevingFillHatchBackgroundColor = fillBuilder.Fill.HatchBackgroundColor
            csApp.Settings.SleevingFillRenderType = fillBuilder.Fill.RenderType
            csApp.Settings.SleevingFillRenderAngle = fillBuilder.Fill.RenderAngle
            csApp.Settings.SleevingFillRenderScale = fillBuilder.Fill.RenderScale
        End If
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        If Not csApp.ActiveDocument Is Nothing Then
            Dim pipe As New CsPipe
            If cmbPipe.SelectedIndex >= 0 Then
                ' If LoadRecord returns False, an error message is shown and the form stays open
                ' so another pipe can be chosen.
                If pipe.LoadRecord(cmbPipe.SelectedItem.Value) Then
                    pipe.Type = CsPipeType.Sleeving
                    csApp.ActiveDocument.SleevePlacement.Pipe = pipe
                    csApp.ActiveDocument.SleevePlacement.Width = txtWidth.Text
                    csApp.ActiveDocument.SleevePlacement.Fill = fillBuilder.Fill
                    ' The mode is switched only after pipe, width and fill are all assigned.
                    csApp.ActiveDocument.Mode = CsMode.SleevePlacement
                    Me.Close()
                Else
                    MsgBox("Error loading pipe.")
                End If
            Else
                MsgBox("There is no pipe selected for sleeve placmement.")
            End If
        Else
            MsgBox("There is not active document for sleeve placment.")
        End If
    End Sub

End Class
