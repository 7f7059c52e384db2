''' <summary>
''' Company Information (Tools menu): edits the company settings that the material estimate
''' report and the Irricalc project take (csApp.Settings.CompanyLogo, CompanyName, ...). Each box's
''' Tag names its setting. OK stores the boxes in csApp.Settings, which writes them with the other
''' settings when the program closes; Cancel leaves the settings as they were.
''' </summary>
Public Class CsCompanyInformationForm

    Private Function settingBoxes() As TextBox()
        Return {txtLogo, txtName, txtAddress, txtCity, txtState, txtZip, txtPhone, txtFax, txtEmail}
    End Function

    Private Sub CsCompanyInformationForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each txt As TextBox In settingBoxes()
            txt.Text = CStr(CallByName(csApp.Settings, CStr(txt.Tag), CallType.Get))
        Next
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using ofd As New OpenFileDialog
            ofd.Filter = "Images (*.jpg;*.jpeg;*.png;*.bmp;*.gif)|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
            If ofd.ShowDialog(Me) = DialogResult.OK Then txtLogo.Text = ofd.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        For Each txt As TextBox In settingBoxes()
            CallByName(csApp.Settings, CStr(txt.Tag), CallType.Let, txt.Text)
        Next
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
