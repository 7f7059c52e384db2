' Holds one sprinkler's pressure, flow and three pairs of radius values as plain public fields,
' with no behavior of its own.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

Public Class CsSprinklerPFR
    Public Key As String
    Public Current As Boolean
    Public Pressure As Double
    Public Flow As Double
    Public Radius As Double
    Public MinRadius As Double
    Public MaxRadius As Double
    Public Radius2 As Double
    Public MinRadius2 As Double
    Public MaxRadius2 As Double
End Class
