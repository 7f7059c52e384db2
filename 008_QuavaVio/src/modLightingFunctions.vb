' Lighting helpers: the wire connection distance for the current unit system, and choosing a
' lower-resistance wire from a sizing list.
Imports QuavaVio.modMain

Module modLightingFunctions

    Public Function GetWireConnectionDistance() As Double

        If csApp.Units = CsUnits.English Then
            Select Case csApp.Settings.WireConnectionDistance
                Case 0
                    Return 0.5  '6 inches
                Case 1
                    Return 0.25 '3 inches
                Case Else
            End Select
        Else
            Select Case csApp.Settings.WireConnectionDistance
                Case 0
                    Return 0.16 '50 millimeters
                Case 1
                    Return 0.08 '25 millimeters
                Case Else
            End Select
        End If

    End Function

    ''' <summary>
    ''' Returns the first wire in list order whose resistance is lower, not necessarily the closest
    ''' one; Nothing if none qualifies.
    ''' </summary>
    Public Function GetNextSizeWire(ByRef currentWire As CsWire, ByRef WireUsedForSizing As Collection) As CsWire
        Dim wire As CsWire
        For Each wire In WireUsedForSizing
            If wire.Resistance < currentWire.Resistance Then
                Return wire
            End If
        Next
    End Function

End Module
