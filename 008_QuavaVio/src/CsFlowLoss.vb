''' <summary>
''' Plain records: a key with a flow and a loss, and a key with a pressure and a flow.
''' </summary>
Public Class CsFlowLoss
    Public Key As String
    Public Flow As Double
    Public Loss As Double
End Class

Public Class CsPressureFlow
    Public Key As String
    Public Pressure As Double
    Public Flow As Double
End Class
