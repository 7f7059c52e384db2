''' <summary>
''' View > Properties: color, line style and line thickness of the selected entities. It shows the
''' first selected entity's values; Apply sets them on every selected entity as one undo step.
''' "Inherited" takes the value from the entity's layer.
''' </summary>
Public Class CsPropertyForm

    Private pColor As New CsColor

    Private Sub CsPropertyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        cmbLineStyle.Items.AddRange([Enum].GetNames(GetType(CsLineStyle)))
        If csApp.ActiveDocument IsNot Nothing Then SetSelection(csApp.ActiveDocument)
    End Sub

    Private Sub CsPropertyForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' Called whenever the drawing's selection changes.
    ''' </summary>
    Public Sub SetSelection(ByVal doc As CsDocument)
        Dim count As Integer = doc.Selection.Count
        lblSelection.Text = selectionCountText(count)
        btnApply.Enabled = count > 0
        If count = 0 Then Return

        Dim ent As CsEntity = doc.Selection.Items(0)
        pColor = ent.Color.Clone
        chkColorInherited.Checked = pColor.Inherited
        lblColor.BackColor = convColor(pColor.Color)
        cmbLineStyle.Text = [Enum].GetName(GetType(CsLineStyle), ent.LineStyle)
        chkThicknessInherited.Checked = ent.LineThickness.Inherited
        txtThickness.Text = ent.LineThickness.Thickness
    End Sub

    Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblColor.Click
        Dim result = GetColorFromDialog(pColor.Color)
        If result IsNot Nothing Then
            pColor.Color = result
            chkColorInherited.Checked = False
            lblColor.BackColor = convColor(pColor.Color)
        End If
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing OrElse doc.Selection.Count = 0 Then Return
        If Not validateNumTextBox(txtThickness, False, True) Then Return

        pColor.Inherited = chkColorInherited.Checked
        Dim thickness As New CsLineThickness
        thickness.Inherited = chkThicknessInherited.Checked
        thickness.Thickness = CDbl(txtThickness.Text)
        Dim style As CsLineStyle = [Enum].Parse(GetType(CsLineStyle), cmbLineStyle.Text)
        ' The same step as the main window's colour, style and thickness controls: one undo record.
        csApp.applyActiveProperties(pColor, style, thickness)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
