' Holds twelve monthly error strings, indexes 0 to 11, for one program station.
Option Strict Off
Option Explicit On

Public Class IcControllerError
    Public ProgramId As String
    Public StationName As String
    Public MonthErrors(11) As String
End Class
