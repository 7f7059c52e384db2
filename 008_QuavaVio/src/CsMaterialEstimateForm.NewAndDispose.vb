Imports GalnoVik

Partial Public Class CsMaterialEstimateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every WithEvents field stays Nothing until InitializeComponent returns, so no control may be
    ''' used before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members are only touched when disposing is True, because on the finalizer path
        ' they may already be collected.
        If disposing Then
            ' components stays Nothing when the form holds no component that needs disposing.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the form's own handle cleanup
        ' happens on both paths.
        MyBase.Dispose(disposing)
    End Sub
End Class
