' Gives the window an Image field; WithEvents lets Handles clauses bind its events.
Partial Public Class CsApplication
    Inherits System.Windows.Window

    Friend WithEvents imgAnchor As System.Windows.Controls.Image

End Class
