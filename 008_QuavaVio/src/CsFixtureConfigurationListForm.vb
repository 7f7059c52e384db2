''' <summary>
''' Dialog that turns multi-line text into a collection of lines. On OK, the trimmed text box
''' contents are split into lines and stored in Configurations, replacing earlier entries, and the
''' form is hidden with an OK result so callers can still read the collection; Cancel closes it
''' instead. It calls LoadFormSettings on load and SaveFormSettings on closing.
''' </summary>
Public Class CsFixtureConfigurationListForm

    Private pConfigurations As Collection = New Collection()
    Public Property Configurations() As Collection
        Get
            Return pConfigurations
        End Get
        Set(ByVal value As Collection)
            pConfigurations = value
        End Set
    End Property

    Private Sub CsFixtureConfigurationListForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveFormSettings(Me)
    End Sub

    Private Sub CsFixtureConfigurationListForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadFormSettings(Me)
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim lString = txtMain.Text

        lString = txtMain.Text.Trim

        ' Splitting only on CRLF keeps blank interior lines as empty entries, and an empty box
        ' yields one empty string.
        Dim lLines As String() = lString.Split(New String() {vbCrLf}, StringSplitOptions.None)

        'clear the collection
        pConfigurations.Clear()

        'for each line add a list entry to the collection
        Dim I As Integer
        For I = 0 To lLines.Length - 1
            pConfigurations.Add(lLines(I))
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
