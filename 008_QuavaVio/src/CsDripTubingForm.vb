''' <summary>
''' Picks a drip tubing from the Tubing catalogue (by category) and how it is laid (single line,
''' area or boundary), then starts drawing it: each polyline finished in polyline mode gets a copy.
''' </summary>
Public Class CsDripTubingForm

    Private cancelEvents As Boolean

    Private Sub CsDripTubingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the tubing.
        cancelEvents = True
        cmbTubingType.SelectedIndex = csApp.Settings.LastTubingType
        loadCategories()
        loadTubing()
        cancelEvents = False
    End Sub

    Private Sub CsDripTubingForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>The tubing categories; the last one chosen is kept as LastTubingManufacturer.</summary>
    Private Sub loadCategories()
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT Key, Name FROM TubingCategories ORDER BY Name ASC")
        fillComboFromRecords(cmbCategories, rs, "Name", csApp.Settings.LastTubingManufacturer)
    End Sub

    Private Sub loadTubing()
        cmbTubing.Items.Clear()
        If cmbCategories.SelectedIndex < 0 Then Exit Sub
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT Key, Description FROM Tubing WHERE TubingCategoryKey = ? ORDER BY Description ASC", cmbCategories.SelectedItem.Value)
        fillComboFromRecords(cmbTubing, rs, "Description", csApp.Settings.LastTubing)
    End Sub

    Private Sub cmbCategories_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCategories.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.LastTubingManufacturer = cmbCategories.SelectedItem.Value
            loadTubing()
        End If
    End Sub

    Private Sub cmbTubing_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTubing.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastTubing = cmbTubing.SelectedItem.Value
    End Sub

    Private Sub cmbTubingType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTubingType.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastTubingType = cmbTubingType.SelectedIndex
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document for drawing drip tubing.")
        ElseIf cmbTubing.SelectedIndex < 0 Then
            MsgBox("You must select a drip tubing.")
        Else
            Dim tubing As New CsDripTubing
            If tubing.LoadRecord(cmbTubing.SelectedItem.Value) Then
                ' The combo lists the layouts in CsDripTubingType order.
                tubing.Type = cmbTubingType.SelectedIndex
                csApp.ActiveDocument.PipeToDraw = tubing
                csApp.ActiveDocument.Mode = CsMode.Polyline
                Me.Close()
            Else
                MsgBox("Error loading drip tubing.")
            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
