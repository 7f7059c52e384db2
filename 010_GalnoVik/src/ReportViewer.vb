''' <summary>
''' Shows a finished report in a modal window. The title follows the shared report type, the browser
''' control loads the document's file, and ShowDialog blocks until the window closes.
''' </summary>
Public Class ReportViewer

    Public report As ReportDocument

    Public Sub ShowReport(ByVal reportDoc As ReportDocument)
        report = reportDoc
        Select Case Settings.ReportType
            Case ReportType.Takeoff
                Me.Text = "Material Takeoff Report"
            Case ReportType.Estimate
                Me.Text = "Estimate / Proposal Report"
            Case ReportType.PlantCare
                Me.Text = "Plant Care Report"
        End Select
        wbMain.Navigate(reportDoc.FileName)
        Me.ShowDialog()
    End Sub

    Private Sub ReportViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
