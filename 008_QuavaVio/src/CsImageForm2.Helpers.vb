' Supplies helpers for the image form: a test of whether the clipboard offers an image, as bitmap
' data or as a dropped file with a common image extension, and a layout routine for the startup
' panel and loading label.
Imports System.Windows.Controls
Imports System.Windows.Forms.Integration
Imports Spire.Pdf
Imports WW.Cad.Drawing
Imports WW.Cad.Model.Entities

Partial Public Class CsImageForm2
    Inherits System.Windows.Forms.Form

    Private Enum CsImageLoadTypeEnum
        File
        PDF
        Clipboard
    End Enum

#Region "Private Functions"

    Private Function clipboardContainsImage() As Boolean
        If Clipboard.ContainsImage Then
            Return True
        ElseIf Clipboard.ContainsFileDropList Then
            Dim clipboardFiles As Specialized.StringCollection = Clipboard.GetFileDropList
            For Each clipboardFile As String In clipboardFiles
                ' Extensions are compared in lower case, so ".PNG" matches; the first matching
                ' file returns True, and an empty drop list falls through to False.
                If clipboardFile.ToLower.EndsWith(".bmp") Or
                   clipboardFile.ToLower.EndsWith(".png") Or
                   clipboardFile.ToLower.EndsWith(".jpg") Or
                   clipboardFile.ToLower.EndsWith(".gif") Or
                   clipboardFile.ToLower.EndsWith(".tif") Or
                   clipboardFile.ToLower.EndsWith(".tiff") Then
                    Return True
                End If
            Next
        End If

        Return False
    End Function

#End Region

#Region "Control Handlers"

#Region "Form"

#End Region

#Region "Helper Functions"

    Private Sub centerControls()
        ' The / operator yields a Double that is rounded on assignment, so width 801 with panel
        ' 400 gives 200.5, stored as 200; a panel wider than the client gets a negative offset.
        panelStartup.Left = (Me.ClientSize.Width - panelStartup.Width) / 2
        panelStartup.Top = (Me.ClientSize.Height - panelStartup.Height) / 2
        lblLoading.Left = 0
        lblLoading.Top = 0
        lblLoading.Width = Me.ClientSize.Width
        lblLoading.Height = Me.ClientSize.Height
    End Sub

#End Region

#End Region

End Class
