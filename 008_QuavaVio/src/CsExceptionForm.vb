''' <summary>
''' Shows an error's description and stack trace (txtError, filled by the caller), with a button that
''' copies the text for a support request.
''' </summary>
Public Class CsExceptionForm

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        If txtError.Text <> "" Then Clipboard.SetText(txtError.Text)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
