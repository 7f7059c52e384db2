''' <summary>
''' View > Fill: the fill builder for the selected entities. It shows the fill of the first selected
''' entity, and the builder's Apply puts the built fill on every selected entity (one undo step).
''' </summary>
Public Class CsFillForm

    Private Sub CsFillForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        If csApp.ActiveDocument IsNot Nothing Then SetSelection(csApp.ActiveDocument)
    End Sub

    Private Sub CsFillForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' Called whenever the drawing's selection changes while this form is open.
    ''' </summary>
    Public Sub SetSelection(ByVal doc As CsDocument)
        Dim count As Integer = doc.Selection.Count
        lblSelection.Text = selectionCountText(count)
        If count > 0 Then fillBuilder.Fill = doc.Selection.Items(0).Fill.Clone
        fillBuilder.Enabled = count > 0
    End Sub

    Private Sub fillBuilder_ApplyFill() Handles fillBuilder.ApplyFill
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc IsNot Nothing AndAlso doc.Selection.Count > 0 Then doc.Selection.ApplyFill(fillBuilder.Fill)
    End Sub

End Class
