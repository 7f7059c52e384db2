''' <summary>
''' Defines a base type holding a value-kind enumeration, plus four subclasses that each carry the
''' public fields for one kind of command-line input: a distance, an angle with a distance, a
''' relative point, or an absolute point.
''' </summary>
Public Class CsCommandLineValue
    Public Enum CsCommandLineValueTypeEnum

        ''' <summary>
        ''' Invalid is the first member, so it is the enum's zero default.
        ''' </summary>
        Invalid
        Distance
        AngleDistance
        PointRelative
        PointAbsolute

    End Enum

End Class

Public Class CsCommandLineDistance
    Inherits CsCommandLineValue

    Public Distance As Double

End Class

Public Class CsCommandLineAngleDistance
    Inherits CsCommandLineValue

    Public Angle As Double
    Public Distance As Double

End Class

Public Class CsCommandLinePointRelative
    Inherits CsCommandLineValue

    Public Point As Windows.Point

End Class

Public Class CsCommandLinePointAbsolute
    Inherits CsCommandLineValue

    Public Point As Windows.Point

End Class
