Partial Class CsFillBuilder
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ilMain As System.Windows.Forms.ImageList
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
End Class
