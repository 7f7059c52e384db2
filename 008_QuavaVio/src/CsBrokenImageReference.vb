''' <summary>
''' Asked while a drawing loads when a linked image file is missing (LastImagePath). Yes with a new
''' file sets ImagePath; No leaves the image out. "Skip all" stops the question for the rest of the
''' load (skipBrokenImageReferences).
''' </summary>
Public Class CsBrokenImageReference

    Public LastImagePath As String = ""
    Public ImagePath As String = ""

    Private Sub CsBrokenImageReference_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblMissingPath.Text = LastImagePath
        txtImagePath.Text = LastImagePath
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Images (*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.tif;*.tiff)|*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.tif;*.tiff|All files (*.*)|*.*"
        ofd.FileName = IO.Path.GetFileName(LastImagePath)
        If ofd.ShowDialog(Me) = DialogResult.OK Then txtImagePath.Text = ofd.FileName
    End Sub

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        If Not IO.File.Exists(txtImagePath.Text) Then
            MsgBox("The image file was not found:  " & txtImagePath.Text)
            Return
        End If
        ImagePath = txtImagePath.Text
        DialogResult = DialogResult.Yes
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        skipBrokenImageReferences = chkSkipAll.Checked
        DialogResult = DialogResult.No
    End Sub

End Class
