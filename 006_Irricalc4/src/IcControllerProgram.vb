' Describes one controller program: its timing limits, twelve monthly DTI values and a collection
' of IcStation objects. The daily runtime total and the irrigation-type checks all walk that
' stations collection. Clone builds a separate program object that carries its own DTI array and
' its own station entries.
Option Strict Off
Option Explicit On


Public Class IcControllerProgram

    Public key As String
    Public controllerKey As String
    Public programId As String
    Public startTimes As Integer
    Public minimum As Integer
    Public maximum As Integer
    Public increment As Integer
    Public looping As Integer
    ''' <summary>
    ''' Twelve monthly values, indexes 0 to 11, copied one element at a time in Clone.
    ''' </summary>
    Public DTI(11) As Integer

    Public stations As New Collection

    ''' <summary>
    ''' Default indexed property that sums minutes times cycles over every station for a month index
    ''' from 0 to 11. For example, stations of 10 min × 2 and 5 min × 3 give 35; no stations give 0.
    ''' </summary>
    Default Public ReadOnly Property TotalRuntimePerDay(ByVal month As Integer) As Double
        Get
            Dim station As IcStation
            Dim total As Double
            For Each station In stations
                total = total + (station.Minutes(month) * station.Cycles(month))
            Next
            Return total
        End Get
    End Property

    Public ReadOnly Property loopingYesNo() As Object
        Get
            ' Only -1, the numeric value of VB True, reads as Yes; 1 or any other value reads as
            ' No.
            If looping = -1 Then
                Return "Yes"
            Else
                Return "No"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stops at the first Advanced station, and an empty stations collection returns False. The
    ''' three functions that follow do the same for their own type.
    ''' </summary>
    Public Function hasAdvanced() As Boolean
        Dim station As IcStation
        hasAdvanced = False
        For Each station In stations
            If station.irrigationType = IcIrrigationType.Advanced Then
                hasAdvanced = True
                Exit For
            End If
        Next
    End Function

    Public Function hasStandard() As Boolean
        Dim station As IcStation
        hasStandard = False
        For Each station In stations
            If station.irrigationType = IcIrrigationType.Standard Then
                hasStandard = True
                Exit For
            End If
        Next
    End Function

    Public Function hasDense() As Boolean
        Dim station As IcStation
        hasDense = False
        For Each station In stations
            If station.irrigationType = IcIrrigationType.DripDense Then
                hasDense = True
                Exit For
            End If
        Next
    End Function

    Public Function hasSparse() As Boolean
        Dim station As IcStation
        hasSparse = False
        For Each station In stations
            If station.irrigationType = IcIrrigationType.DripSparse Then
                hasSparse = True
                Exit For
            End If
        Next
    End Function

    Public Function Clone() As IcControllerProgram
        Clone = New IcControllerProgram
        Clone.key = key
        Clone.controllerKey = controllerKey
        Clone.programId = programId
        Clone.startTimes = startTimes
        Clone.minimum = minimum
        Clone.maximum = maximum
        Clone.increment = increment
        Clone.looping = looping
        ' Copied one element at a time, so the clone's DTI array is separate from this one.
        For i As Integer = 0 To 11
            Clone.DTI(i) = Me.DTI(i)
        Next
        For Each station As IcStation In stations
            ' Adds what each station's Clone returns rather than the original station objects.
            Clone.stations.Add(station.Clone)
        Next
    End Function

End Class
