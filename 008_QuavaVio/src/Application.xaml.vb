Partial Public Class CsApplication
    Inherits System.Windows.Window

End Class
