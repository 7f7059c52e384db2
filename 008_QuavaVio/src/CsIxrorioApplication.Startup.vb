Imports System.Windows

''' <summary>
''' The application object defined by Application.xaml. Its generated Main runs this start: the
''' command-line arguments are kept for the main window, which opens the drawings they name.
''' </summary>
Partial Public Class CsIxrorioApplication

    Private Sub Application_Startup(sender As Object, e As StartupEventArgs)
        ApplicationCommandLineArgs = e.Args
        Call New CsApplication().Show()
    End Sub

End Class
