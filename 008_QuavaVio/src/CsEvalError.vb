''' <summary>
''' One fault found by CsPipeBreak.evaluateNetwork: what is not connected and where. WsZoneId is
''' the zone of a sprinkler or valve, or the water source id of a water source.
''' </summary>
Public Class CsEvalError

    Public Enum CsEvalErrorType
        MainlinePipe
        LateralPipe
        WaterSource
        Backflow
        MasterValve
        Valve
        Filter
        Sprinkler
    End Enum

    Public Type As CsEvalErrorType
    ''' <summary>
    ''' A field, so callers can set X and Y in place.
    ''' </summary>
    Public ErrorPoint As System.Windows.Point
    Public WsZoneId As Integer

End Class
