''' <summary>
''' Picks a drainage pipe from the drainage Pipe catalogue (by manufacturer), then starts drawing
''' it: each polyline finished in polyline mode gets a copy.
''' </summary>
Public Class CsDrainagePipeForm

    Private cancelEvents As Boolean

    Private Sub CsDrainagePipeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the pipe.
        cancelEvents = True
        loadManufacturers()
        loadPipe()
        cancelEvents = False
    End Sub

    Private Sub CsDrainagePipeForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub loadManufacturers()
        Dim rs As ADODB.Recordset = OpenQuery(dConn, "SELECT Key, Name FROM PipeManufacturers ORDER BY Name ASC")
        Do Until rs.EOF
            addComboItem(cmbManufacturers, rs.Fields("Name").Value, CStr(rs.Fields("Key").Value))
            If CStr(rs.Fields("Key").Value) = csApp.Settings.LastDrainagePipeManufacturer Then cmbManufacturers.SelectedIndex = cmbManufacturers.Items.Count - 1
            rs.MoveNext()
        Loop
        rs.Close()
        If cmbManufacturers.Items.Count > 0 And cmbManufacturers.SelectedIndex < 0 Then cmbManufacturers.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Pipe of the chosen manufacturer, smallest inside diameter first.
    ''' </summary>
    Private Sub loadPipe()
        cmbPipe.Items.Clear()
        If cmbManufacturers.SelectedIndex < 0 Then Exit Sub
        Dim rs As ADODB.Recordset = OpenQuery(dConn, "SELECT Key, Description FROM Pipe WHERE ManufacturerKey = ? ORDER BY InsideDiameter ASC", cmbManufacturers.SelectedItem.Value)
        Do Until rs.EOF
            addComboItem(cmbPipe, rs.Fields("Description").Value, CStr(rs.Fields("Key").Value))
            If CStr(rs.Fields("Key").Value) = csApp.Settings.LastDrainagePipe Then cmbPipe.SelectedIndex = cmbPipe.Items.Count - 1
            rs.MoveNext()
        Loop
        rs.Close()
        If cmbPipe.Items.Count > 0 And cmbPipe.SelectedIndex < 0 Then cmbPipe.SelectedIndex = 0
    End Sub

    Private Sub cmbManufacturers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.LastDrainagePipeManufacturer = cmbManufacturers.SelectedItem.Value
            loadPipe()
        End If
    End Sub

    Private Sub cmbPipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPipe.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastDrainagePipe = cmbPipe.SelectedItem.Value
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document for drawing pipe.")
        ElseIf cmbPipe.SelectedIndex < 0 Then
            MsgBox("You must select a pipe.")
        Else
            Dim pipe As New CsDrainagePipe
            If pipe.LoadRecord(cmbPipe.SelectedItem.Value) Then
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
