Partial Class CsQuickSelect

    ''' <summary>
    ''' Fills cmbValue with the active drawing's layer names, sorted, for the "Layer" property. The
    ''' selection code compares each entity's Layer with the chosen name.
    ''' </summary>
    Private Sub setLayers()
        Dim names As New List(Of String)
        cmbValue.Items.Clear()
        If csApp.ActiveDocument Is Nothing Then Return
        For Each lyr As CsLayer In csApp.ActiveDocument.Layers
            names.Add(lyr.Name)
        Next
        names.Sort()
        cmbValue.Items.AddRange(names.ToArray())
        If cmbValue.Items.Count > 0 Then cmbValue.SelectedIndex = 0 Else MsgBox("No values were set.")
    End Sub

End Class
