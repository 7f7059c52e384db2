' Options form whose four combo boxes edit shared settings values for units and three flow types,
' storing each new selection as soon as it changes. On load the stored values are copied into the
' combos while the change handlers are muted. On closing, the settings are saved and every open
' IcProject form refreshes its units.
Option Explicit On

Public Class IcOptions
    'user changing a setting (don't trigger events when loading settings)
    Private cancelEvents As Boolean
    Private Sub loadSettings()
        'Loads settings to form
        cmbUnits.SelectedIndex = unitM
        cmbIzFlowType.SelectedIndex = izFlowType
        cmbDzFlowType.SelectedIndex = dzFlowType
        cmbEFlowType.SelectedIndex = eFlowType
    End Sub
    Private Sub IcOptions_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        App.Settings.Save()
        For Each frm As Form In Application.OpenForms
            Dim proj As IcProject
            ' Forms that are not IcProject fail the conversion and the exception is swallowed, so
            ' only project forms run setUnits.
            Try
                proj = frm
                proj.setUnits()
            Catch ex As Exception
            End Try
        Next
        saveForm(Me)
    End Sub
    Private Sub IcOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        HelpProvider.SetHelpKeyword(Me, "")
        HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        Me.TopMost = App.TopMost

        ' Assigning SelectedIndex raises SelectedIndexChanged, so this flag stops loadSettings
        ' from writing the values straight back.
        cancelEvents = True
        loadSettings()
        cancelEvents = False
    End Sub
    Private Sub cmbUnits_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbUnits.SelectedIndexChanged
        ' The raw index is stored, so combo item order must match each setting's numbering.
        If Not cancelEvents Then unitM = sender.SelectedIndex
    End Sub
    Private Sub cmbIzFlowType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbIzFlowType.SelectedIndexChanged
        If Not cancelEvents Then izFlowType = sender.SelectedIndex
    End Sub
    Private Sub cmbDzFlowType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbDzFlowType.SelectedIndexChanged
        If Not cancelEvents Then dzFlowType = sender.SelectedIndex
    End Sub
    Private Sub cmbEFlowType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbEFlowType.SelectedIndexChanged
        If Not cancelEvents Then eFlowType = sender.SelectedIndex
    End Sub
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
