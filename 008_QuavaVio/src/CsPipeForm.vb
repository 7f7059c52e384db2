''' <summary>
''' Picks a pipe size from the Pipe catalogue (by category) and whether it is lateral or mainline,
''' then starts drawing it: each polyline finished in polyline mode gets a copy of PipeToDraw.
''' </summary>
Public Class CsPipeForm

    ''' <summary>
    ''' Every SelectedIndexChanged handler below checks this flag, and it is True only while Load
    ''' fills the controls.
    ''' </summary>
    Private cancelEvents As Boolean

    Private Sub CsPipeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the sizes.
        cancelEvents = True
        ' Index 1 means Mainline and index 0 means Lateral. The type handler and btnOk_Click use
        ' the same mapping, so any saved type other than Mainline shows as Lateral.
        cmbPipeType.SelectedIndex = If(csApp.Settings.LastPipeType = CsPipeType.Mainline, 1, 0)
        ' Categories are filled first because loadPipe reads the selected category and exits early
        ' when none is selected.
        loadCategories()
        loadPipe()
        cancelEvents = False
    End Sub

    Private Sub CsPipeForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub loadCategories()
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT Key, Name FROM PipeCategories ORDER BY Name ASC")
        fillComboFromRecords(cmbCategories, rs, "Name", csApp.Settings.LastPipeCategory)
    End Sub

    ''' <summary>
    ''' Sizes of the chosen category, smallest inside diameter first.
    ''' </summary>
    Private Sub loadPipe()
        ' The list is cleared before the category check, so with no category selected the size
        ' list is left empty.
        cmbPipe.Items.Clear()
        If cmbCategories.SelectedIndex < 0 Then Exit Sub
        ' The selected category's Value is passed as the query parameter, and the sizes are
        ' ordered by InsideDiameter.
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT Key, Description FROM Pipe WHERE PipeCategoryKey = ? ORDER BY InsideDiameter ASC", cmbCategories.SelectedItem.Value)
        fillComboFromRecords(cmbPipe, rs, "Description", csApp.Settings.LastPipe)
    End Sub

    Private Sub cmbCategories_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCategories.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.LastPipeCategory = cmbCategories.SelectedItem.Value
            loadPipe()
        End If
    End Sub

    Private Sub cmbPipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPipe.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastPipe = cmbPipe.SelectedItem.Value
    End Sub

    Private Sub cmbPipeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPipeType.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastPipeType = If(cmbPipeType.SelectedIndex = 1, CsPipeType.Mainline, CsPipeType.Lateral)
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The document is checked before the size, so only one message is shown per click.
        If csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document for drawing pipe.")
        ElseIf cmbPipe.SelectedIndex < 0 Then
            MsgBox("You must select a pipe size.")
        Else
            Dim pipe As New CsPipe
            ' When LoadRecord fails, the document and mode are left unchanged and the dialog stays
            ' open.
            If pipe.LoadRecord(cmbPipe.SelectedItem.Value) Then
                pipe.Type = If(cmbPipeType.SelectedIndex = 1, CsPipeType.Mainline, CsPipeType.Lateral)
                ' PipeToDraw is set before the mode switches to Polyline, so the pipe is already
                ' in place when polyline drawing begins.
                csApp.ActiveDocument.PipeToDraw = pipe
                csApp.ActiveDocument.Mode = CsMode.Polyline
                Me.Close()
            Else
                MsgBox("Error loading pipe.")
            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
