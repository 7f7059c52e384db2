''' <summary>
''' Options. The Language page lists every report caption (csApp.LanguageSettings) for editing;
''' the changed captions are saved when the window closes.
''' </summary>
Public Class CsOptions

    Private Sub CsOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        pgLanguage.SelectedObject = csApp.LanguageSettings
    End Sub

    Private Sub CsOptions_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
        csApp.LanguageSettings.Save()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
