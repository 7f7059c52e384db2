' Groups controller programs for a schedule, then totals or checks their stations across all
' programs.
Option Strict Off
Option Explicit On

Public Class IcControllerSchedule

    Public totalRuntimePerMonth(11) As Double
    Public programs As New Collection

    ''' <summary>
    ''' The same sum as one program's daily runtime, but taken over the stations of every program;
    ''' no programs give 0.
    ''' </summary>
    Default Public ReadOnly Property TotalRuntimePerDay(ByVal month As Integer) As Double
        Get
            Dim program As IcControllerProgram
            Dim station As IcStation
            Dim total As Double
            For Each program In programs
                For Each station In program.stations
                    total = total + (station.Minutes(month) * station.Cycles(month))
                Next
            Next
            Return total
        End Get
    End Property

    ''' <summary>
    ''' Returns False if any station's minutes in any month exceed its own program's maximum. Equal
    ''' to the maximum passes, no programs give True, and it keeps looping after the first failure.
    ''' </summary>
    Public Function CheckMinutes() As Boolean
        Dim program As IcControllerProgram
        Dim station As IcStation
        Dim month As Integer
        CheckMinutes = True
        For Each program In programs
            For Each station In program.stations
                For month = 0 To 11
                    If station.Minutes(month) > program.maximum Then CheckMinutes = False
                Next
            Next
        Next
    End Function

End Class
