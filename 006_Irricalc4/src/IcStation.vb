Option Strict Off
Option Explicit On

''' <summary>
''' One controller station: its site, soil, plant and emitter values and, per month (0 to 11), the
''' schedule that IcController.Calculate works out (minutes per cycle, cycles per day, days between
''' irrigations). Values are in base units: inches, in/hr, feet, GPM/GPH.
''' </summary>
Public Class IcStation
    <ComponentModel.Browsable(False)> Public Property key As String = ""
    Public Property name As String = ""
    <ComponentModel.Browsable(False)> Public Property stationNumber As Integer
    Public Property irrigationType As IcIrrigationType = IcIrrigationType.Advanced
    ''' <summary>Program ids the station runs on, comma separated ("A,B"), as IcProgramAssignment gives them.</summary>
    Public Property programAssignment As String = ""

    Public Property soilMoistureholdingCapacity As Double = 1.5
    Public Property allowableDepletion As Double = 0.5
    <ComponentModel.Browsable(False)> Public Property adjustedAllowableDepletion As Double
    Public Property stationEfficiency As Double = 0.75
    Public Property infiltrationRate As Double = 0.5
    Public Property precipitationRate As Double = 1
    Public Property emitterSpacing As Double
    Public Property emitterFlowRate As Double
    Public Property diameterOfPlantCanopy As Double
    Public Property totalFlowRateAtPlant As Double

    ' Inputs per month: plant factor (MPF) and root depth in feet (MRD).
    Public Property MPF As Double() = {0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6}
    Public Property MRD As Double() = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
    ' Results per month, worked out by IcController.Calculate (hidden in the project window's station grid).
    <ComponentModel.Browsable(False)> Public Property DBI As Double() = New Double(11) {}
    <ComponentModel.Browsable(False)> Public Property Cycles As Double() = New Double(11) {}
    <ComponentModel.Browsable(False)> Public Property Minutes As Double() = New Double(11) {}
    <ComponentModel.Browsable(False)> Public Property IsDTI As Boolean() = New Boolean(11) {}

    Public Function Clone() As IcStation
        Clone = CType(MemberwiseClone(), IcStation)
        Clone.MPF = MPF.Clone : Clone.MRD = MRD.Clone
        Clone.DBI = DBI.Clone : Clone.Cycles = Cycles.Clone
        Clone.Minutes = Minutes.Clone : Clone.IsDTI = IsDTI.Clone
    End Function

    Public Function onProgram(programId As String) As Boolean
        Return Array.IndexOf(programAssignment.Split(","c), programId) >= 0
    End Function

    ''' <summary>Number of programs the station is on; a station on none still counts once.</summary>
    Public Function getNumberOfPrograms() As Integer
        Return Math.Max(1, programAssignment.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Length)
    End Function

    ''' <summary>The water per irrigation grows with the days between irrigations, so the minutes scale by new/old DBI.</summary>
    Public Sub setNewDbiAndRecalcMinutes(month As Integer, newDbi As Double)
        If DBI(month) > 0 Then Minutes(month) = Minutes(month) * newDbi / DBI(month)
        DBI(month) = newDbi
    End Sub

    ''' <summary>The run time per day stays, spread over the new number of cycles.</summary>
    Public Sub setNewCyclesAndRecalcMinutes(month As Integer, newCycles As Double)
        If newCycles > 0 Then Minutes(month) = Minutes(month) * Cycles(month) / newCycles Else Minutes(month) = 0
        Cycles(month) = newCycles
    End Sub
End Class
