''' <summary>
''' Picks a wire from the irrigation or the lighting Wire catalogue, then starts drawing it: each
''' polyline finished in polyline mode gets a copy.
''' </summary>
Public Class CsWireForm

    Private cancelEvents As Boolean

    Private Sub CsWireForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the wire.
        cancelEvents = True
        cmbWireType.SelectedIndex = 0
        loadWire()
        cancelEvents = False
    End Sub

    Private Sub CsWireForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>Irrigation wire comes from the irrigation database, lighting wire from the lighting one.</summary>
    Private Sub loadWire()
        cmbWire.Items.Clear()
        Dim rs As ADODB.Recordset = OpenQuery(If(cmbWireType.SelectedIndex = 1, liConn, iConn), "SELECT Key, Description FROM Wire ORDER BY Description ASC")
        fillComboFromRecords(cmbWire, rs, "Description", csApp.Settings.LastWire)
    End Sub

    Private Sub cmbWireType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWireType.SelectedIndexChanged
        If Not cancelEvents Then loadWire()
    End Sub

    Private Sub cmbWire_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWire.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastWire = cmbWire.SelectedItem.Value
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document for drawing wire.")
        ElseIf cmbWire.SelectedIndex < 0 Then
            MsgBox("You must select a wire.")
        Else
            Dim wire As New CsWire
            ' The type picks the database LoadRecord reads.
            wire.Type = If(cmbWireType.SelectedIndex = 1, CsWireType.Lighting, CsWireType.Irrigation)
            If wire.LoadRecord(cmbWire.SelectedItem.Value) Then
                csApp.ActiveDocument.PipeToDraw = wire
                csApp.ActiveDocument.Mode = CsMode.Polyline
                Me.Close()
            Else
                MsgBox("Error loading wire.")
            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
