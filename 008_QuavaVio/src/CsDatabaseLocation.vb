''' <summary>
''' Chooses the folder that holds the five product databases (the DatabaseLocation setting) and
''' lists the ones missing from it. At start-up CheckDatabase opens it when a database is missing
''' and goes on only when MissingDatabaseCount is 0. OK goes through CheckDatabase, which builds the
''' missing databases in the new folder from the scripts; from the Tools menu it then reopens the
''' connections there.
''' </summary>
Public Class CsDatabaseLocation

    Public InitiatedFromApplicationLoad As Boolean

    ''' <summary>The databases missing from the stored location.</summary>
    Public ReadOnly Property MissingDatabaseCount As Integer
        Get
            Return getMissingDatabases(DatabaseLocation).Count
        End Get
    End Property

    Private Sub CsDatabaseLocation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtLocation.Text = DatabaseLocation
    End Sub

    Private Sub txtLocation_TextChanged(sender As Object, e As EventArgs) Handles txtLocation.TextChanged
        lstMissing.Items.Clear()
        For Each missing As String In getMissingDatabases(txtLocation.Text)
            lstMissing.Items.Add(missing)
        Next
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using fbd As New FolderBrowserDialog With {.SelectedPath = txtLocation.Text}
            If fbd.ShowDialog(Me) = DialogResult.OK Then txtLocation.Text = fbd.SelectedPath
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        My.Settings.DatabaseLocation = txtLocation.Text.TrimEnd("\"c)
        My.Settings.Save()
        If CheckDatabase() AndAlso Not InitiatedFromApplicationLoad Then InitDatabaseConnections()
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
