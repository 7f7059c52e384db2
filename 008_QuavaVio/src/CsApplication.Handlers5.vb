Imports System.Windows

''' <summary>
''' The Tools menu's Company Information command: the dialog edits the program's company settings,
''' so it opens with or without a drawing.
''' </summary>
Partial Public Class CsApplication

    Private Sub menuToolsCompanyInformation_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsCompanyInformation.Click
        OpenForm(New CsCompanyInformationForm)
    End Sub

End Class
