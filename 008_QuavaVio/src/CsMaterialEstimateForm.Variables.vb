Imports GalnoVik

Partial Public Class CsMaterialEstimateForm
    Inherits Form

#Region "Variables"

#End Region

End Class
