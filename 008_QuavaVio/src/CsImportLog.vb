''' <summary>
''' Report shown after a DWG/DXF import: what was imported (ImportLog) and what was left out or
''' purged (PurgeLog). DwgSuccess tells whether the drawing came in.
''' </summary>
Public Class CsImportLog

    Public ImportLog As String = ""
    Public PurgeLog As String = ""
    Public DwgSuccess As Boolean

    Private Sub CsImportLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If DwgSuccess Then
            lblResult.Text = "The drawing was imported."
        Else
            lblResult.Text = "The drawing could not be imported."
        End If
        txtImportLog.Text = ImportLog
        txtPurgeLog.Text = PurgeLog
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
