''' <summary>
''' Edit > Rotate / Scale by typed values: turns the selection by an angle (degrees, counterclockwise)
''' or scales it by a factor, about the selection's handle point. Each is one undo step. The form is
''' made once at start-up and shown and hidden as needed.
''' </summary>
Public Class CsRotateScaleForm

    Private Sub CsRotateScaleForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Kept for reuse: closing by the user only hides it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

    Private Function selectionDocument() As CsDocument
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing OrElse doc.Selection.Count = 0 Then
            MsgBox("Select the entities first.")
            Return Nothing
        End If
        Return doc
    End Function

    Private Sub btnRotate_Click(sender As Object, e As EventArgs) Handles btnRotate.Click
        If Not validateNumTextBox(txtAngle) Then Return
        Dim doc As CsDocument = selectionDocument()
        If doc Is Nothing Then Return
        Dim u As New CsUndoRotate(doc)
        u.SelectionHandle = doc.Selection.HandlePoint
        u.Rotation = CDbl(txtAngle.Text)
        doc.Selection.Rotate(u.Rotation)
        ' Rotate draws the moving preview; the final state is drawn in full.
        For Each ent As CsEntity In doc.Selection.Items
            ent.Update(CsUpdateType.Redraw)
        Next
        doc.Selection.Update()
        u.EndUndo()
    End Sub

    Private Sub btnScale_Click(sender As Object, e As EventArgs) Handles btnScale.Click
        If Not validateNumTextBox(txtFactor, False, True) Then Return
        Dim doc As CsDocument = selectionDocument()
        If doc Is Nothing Then Return
        Dim u As New CsUndoScale(doc)
        u.SelectionHandle = doc.Selection.HandlePoint
        u.ScaleFactor = CDbl(txtFactor.Text)
        doc.Selection.Scale(u.ScaleFactor)
        doc.Selection.Update()
        u.EndUndo()
    End Sub

End Class
