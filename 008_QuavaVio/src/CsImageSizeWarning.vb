''' <summary>
''' Explains the warning the image dialog shows for very large images.
''' </summary>
Public Class CsImageSizeWarning

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

End Class
