''' <summary>
''' Holds a hatch pattern name with a scale and an angle. Each constructor sets the values it is
''' given, and scale stays 1 and angle stays 0 when they are not passed.
''' </summary>
Public Class AcadHatchPatternConversion
    Public HatchName As String
    Public HatchScale As Double = 1
    Public HatchAngle As Double = 0

    Public Sub New()

    End Sub

    Public Sub New(Name As String)
        HatchName = Name
        HatchScale = 1
        HatchAngle = 0
    End Sub

    Public Sub New(Name As String, Scale As Double)
        HatchName = Name
        HatchScale = Scale
        HatchAngle = 0
    End Sub

    Public Sub New(Name As String, Scale As Double, Angle As Double)
        HatchName = Name
        HatchScale = Scale
        HatchAngle = Angle
    End Sub
End Class
