''' <summary>
''' Picks a linear drain from the LinearDrains catalogue (by manufacturer), then starts drawing
''' it: each polyline finished in polyline mode gets a copy.
''' </summary>
Public Class CsLinearDrainForm

    Private cancelEvents As Boolean

    Private Sub CsLinearDrainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the drains.
        cancelEvents = True
        loadManufacturers()
        loadDrains()
        cancelEvents = False
    End Sub

    Private Sub CsLinearDrainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub loadManufacturers()
        Dim rs As ADODB.Recordset = OpenQuery(dConn, "SELECT Key, Name FROM LinearDrainManufacturers ORDER BY Name ASC")
        Do Until rs.EOF
            addComboItem(cmbManufacturers, rs.Fields("Name").Value, CStr(rs.Fields("Key").Value))
            If CStr(rs.Fields("Key").Value) = csApp.Settings.LastDrainageLinearDrainManufacturer Then cmbManufacturers.SelectedIndex = cmbManufacturers.Items.Count - 1
            rs.MoveNext()
        Loop
        rs.Close()
        If cmbManufacturers.Items.Count > 0 And cmbManufacturers.SelectedIndex < 0 Then cmbManufacturers.SelectedIndex = 0
    End Sub

    Private Sub loadDrains()
        cmbDrain.Items.Clear()
        If cmbManufacturers.SelectedIndex < 0 Then Exit Sub
        Dim rs As ADODB.Recordset = OpenQuery(dConn, "SELECT Key, Description FROM LinearDrains WHERE ManufacturerKey = ? ORDER BY Description ASC", cmbManufacturers.SelectedItem.Value)
        Do Until rs.EOF
            addComboItem(cmbDrain, rs.Fields("Description").Value, CStr(rs.Fields("Key").Value))
            If CStr(rs.Fields("Key").Value) = csApp.Settings.LastDrainageLinearDrain Then cmbDrain.SelectedIndex = cmbDrain.Items.Count - 1
            rs.MoveNext()
        Loop
        rs.Close()
        If cmbDrain.Items.Count > 0 And cmbDrain.SelectedIndex < 0 Then cmbDrain.SelectedIndex = 0
    End Sub

    Private Sub cmbManufacturers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.LastDrainageLinearDrainManufacturer = cmbManufacturers.SelectedItem.Value
            loadDrains()
        End If
    End Sub

    Private Sub cmbDrain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDrain.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastDrainageLinearDrain = cmbDrain.SelectedItem.Value
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document for drawing linear drains.")
        ElseIf cmbDrain.SelectedIndex < 0 Then
            MsgBox("You must select a linear drain.")
        Else
            Dim drain As New CsLinearDrain
            If drain.LoadRecord(cmbDrain.SelectedItem.Value) Then
                csApp.ActiveDocument.PipeToDraw = drain
                csApp.ActiveDocument.Mode = CsMode.Polyline
                Me.Close()
            Else
                MsgBox("Error loading linear drain.")
            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
