''' <summary>
''' Inserts a table made by another dialog (zones, drainage areas, voltage drop) into the drawing:
''' the table style (kept in settings) and the point of its top-left corner, by default the anchor.
''' The inserted lines and texts are one undo step. The dialog that made the table hid itself and is
''' shown again when this one closes.
''' </summary>
Public Class CsTableForm

    Public Table As CsTableBuilder

    Private Sub CsTableForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        For Each ff As System.Windows.Media.FontFamily In System.Windows.Media.Fonts.SystemFontFamilies
            cmbFont.Items.Add(ff.Source)
        Next
        With csApp.Settings
            cmbFont.Text = .TableFont
            txtTextSize.Text = .TableTextSize
            txtPadding.Text = .TablePadding
            chkGrid.Checked = (.TableGrid = CsGridVisibility.GridOn)
            lblTextColor.BackColor = convColor(.TableTextColor)
            lblHeaderBackColor.BackColor = convColor(.TableHeaderBackColor)
            lblHeaderTextColor.BackColor = convColor(.TableHeaderTextColor)
            lblGridColor.BackColor = convColor(.TableGridColor)
        End With
        If csApp.ActiveDocument IsNot Nothing Then
            txtX.Text = Math.Round(csApp.ActiveDocument.Anchor.X, 4)
            txtY.Text = Math.Round(csApp.ActiveDocument.Anchor.Y, 4)
        End If
    End Sub

    Private Sub CsTableForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SaveFormSettings(Me)
        If Table IsNot Nothing AndAlso Table.SourceForm IsNot Nothing AndAlso Not Table.SourceForm.IsDisposed Then Table.SourceForm.Show()
    End Sub

    Private Sub color_Click(sender As Object, e As EventArgs) Handles lblTextColor.Click, lblHeaderBackColor.Click, lblHeaderTextColor.Click, lblGridColor.Click
        Dim lbl As Label = CType(sender, Label)
        Dim result = GetColorFromDialog(convColor(lbl.BackColor))
        If result IsNot Nothing Then lbl.BackColor = convColor(CType(result, System.Windows.Media.Color))
    End Sub

    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing OrElse Table Is Nothing Then Return
        If Not validateNumTextBox(txtTextSize, False, True) OrElse Not validateNumTextBox(txtPadding, True) _
            OrElse Not validateNumTextBox(txtX) OrElse Not validateNumTextBox(txtY) Then Return

        ' DrawTable reads the style from settings.
        With csApp.Settings
            .TableFont = cmbFont.Text
            .TableTextSize = CDbl(txtTextSize.Text)
            .TablePadding = CInt(txtPadding.Text)
            .TableGrid = If(chkGrid.Checked, CsGridVisibility.GridOn, CsGridVisibility.GridOff)
            .TableTextColor = convColor(lblTextColor.BackColor)
            .TableHeaderBackColor = convColor(lblHeaderBackColor.BackColor)
            .TableHeaderTextColor = convColor(lblHeaderTextColor.BackColor)
            .TableGridColor = convColor(lblGridColor.BackColor)
        End With

        ' DrawTable appends its entities to the document, so those past the old count are the table.
        Dim firstNew As Integer = doc.Entities.Count
        Table.Point = New System.Windows.Point(CDbl(txtX.Text), CDbl(txtY.Text))
        Table.DrawTable(doc)
        Dim u As New CsUndoAdd(doc)
        For i As Integer = firstNew To doc.Entities.Count - 1
            u.AddEntity(doc.Entities(i))
        Next
        If u.Entities.Count > 0 Then u.EndUndo()
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
