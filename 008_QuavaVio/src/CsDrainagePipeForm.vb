''' <summary>
''' Picks a drainage pipe from the drainage Pipe catalogue, or a linear drain from the LinearDrains
''' catalogue (by manufacturer), then starts drawing it: each polyline finished in polyline mode gets a copy.
''' </summary>
Public Class CsDrainagePipeForm

    Private cancelEvents As Boolean

    ''' <summary>Set before showing: True picks linear drains instead of drainage pipe.</summary>
    Public Property LinearDrain As Boolean

    Private Sub CsDrainagePipeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        If LinearDrain Then
            Text = "Linear Drains"
            Label2.Text = "Linear Drain:"
        End If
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
        Dim rs As ADODB.Recordset = OpenQuery(dConn, "SELECT Key, Name FROM " & If(LinearDrain, "LinearDrainManufacturers", "PipeManufacturers") & " ORDER BY Name ASC")
        fillComboFromRecords(cmbManufacturers, rs, "Name", If(LinearDrain, csApp.Settings.LastDrainageLinearDrainManufacturer, csApp.Settings.LastDrainagePipeManufacturer))
    End Sub

    ''' <summary>
    ''' Pipe of the chosen manufacturer, smallest inside diameter first (linear drains by description).
    ''' </summary>
    Private Sub loadPipe()
        cmbPipe.Items.Clear()
        If cmbManufacturers.SelectedIndex < 0 Then Exit Sub
        Dim rs As ADODB.Recordset = OpenQuery(dConn, If(LinearDrain, "SELECT Key, Description FROM LinearDrains WHERE ManufacturerKey = ? ORDER BY Description ASC", "SELECT Key, Description FROM Pipe WHERE ManufacturerKey = ? ORDER BY InsideDiameter ASC"), cmbManufacturers.SelectedItem.Value)
        fillComboFromRecords(cmbPipe, rs, "Description", If(LinearDrain, csApp.Settings.LastDrainageLinearDrain, csApp.Settings.LastDrainagePipe))
    End Sub

    Private Sub cmbManufacturers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If Not cancelEvents Then
            If LinearDrain Then csApp.Settings.LastDrainageLinearDrainManufacturer = cmbManufacturers.SelectedItem.Value Else csApp.Settings.LastDrainagePipeManufacturer = cmbManufacturers.SelectedItem.Value
            loadPipe()
        End If
    End Sub

    Private Sub cmbPipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPipe.SelectedIndexChanged
        If cancelEvents Then Exit Sub
        If LinearDrain Then csApp.Settings.LastDrainageLinearDrain = cmbPipe.SelectedItem.Value Else csApp.Settings.LastDrainagePipe = cmbPipe.SelectedItem.Value
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document for drawing " & If(LinearDrain, "linear drains.", "pipe."))
        ElseIf cmbPipe.SelectedIndex < 0 Then
            MsgBox("You must select a " & If(LinearDrain, "linear drain.", "pipe."))
        Else
            Dim pipe As Object = If(LinearDrain, CObj(New CsLinearDrain), New CsDrainagePipe)
            If pipe.LoadRecord(cmbPipe.SelectedItem.Value) Then
                csApp.ActiveDocument.PipeToDraw = pipe
                csApp.ActiveDocument.Mode = CsMode.Polyline
                Me.Close()
            Else
                MsgBox("Error loading " & If(LinearDrain, "linear drain.", "pipe."))
            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
