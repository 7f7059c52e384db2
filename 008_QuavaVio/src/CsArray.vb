''' <summary>
''' Edit > Array: copies the selection in rows and columns (spacing in drawing units, negative to go
''' left or down) or around the selection's handle point (polar: the number of items including the
''' original, spread over the angle; 360 spreads them evenly round the circle). All copies are one
''' undo step.
''' </summary>
Public Class CsArray

    Private Sub CsArray_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        If csApp.ActiveDocument IsNot Nothing Then SetSelection(csApp.ActiveDocument)
    End Sub

    Private Sub CsArray_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' Called whenever the drawing's selection changes.
    ''' </summary>
    Public Sub SetSelection(ByVal doc As CsDocument)
        Dim count As Integer = doc.Selection.Count
        lblSelection.Text = selectionCountText(count)
        btnOK.Enabled = count > 0
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing OrElse doc.Selection.Count = 0 Then Return
        Dim u As New CsUndoAdd(doc)

        If rbRectangular.Checked Then
            If Not validateNumTextBox(txtRows, True, True) OrElse Not validateNumTextBox(txtColumns, True, True) Then Return
            Dim rowSpacing As Double = validateDistanceTextBox(txtRowSpacing)
            If Double.IsNaN(rowSpacing) Then Return
            Dim columnSpacing As Double = validateDistanceTextBox(txtColumnSpacing)
            If Double.IsNaN(columnSpacing) Then Return
            For r As Integer = 0 To CInt(txtRows.Text) - 1
                For c As Integer = 0 To CInt(txtColumns.Text) - 1
                    ' Cell 0,0 is the original.
                    If r > 0 Or c > 0 Then addCopies(doc, u, New System.Windows.Point(c * columnSpacing, r * rowSpacing), 0)
                Next
            Next
        Else
            If Not validateNumTextBox(txtCount, True, True) OrElse Not validateNumTextBox(txtAngle) Then Return
            Dim count As Integer = CInt(txtCount.Text)
            Dim angle As Double = CDbl(txtAngle.Text)
            If count < 2 Then Return
            ' A full circle would put the last copy on the original, so it is divided by count.
            Dim stepAngle As Double = If(Math.Abs(angle) >= 360, angle / count, angle / (count - 1))
            For i As Integer = 1 To count - 1
                addCopies(doc, u, New System.Windows.Point(0, 0), stepAngle * i)
            Next
        End If

        If u.Entities.Count > 0 Then u.EndUndo()
    End Sub

    Private Sub addCopies(ByVal doc As CsDocument, ByVal u As CsUndoAdd, ByVal offset As System.Windows.Point, ByVal angle As Double)
        For Each ent As CsEntity In doc.Selection.Items
            Dim copy As CsEntity = ent.Clone(doc)
            If angle <> 0 Then copy.RotateEntity(doc.Selection.HandlePoint, angle)
            If offset.X <> 0 Or offset.Y <> 0 Then copy.OffsetEntity(offset)
            addEntityToEntitiesCollection(copy, doc.Entities)
            copy.Update(CsUpdateType.Redraw)
            u.AddEntity(copy)
        Next
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
