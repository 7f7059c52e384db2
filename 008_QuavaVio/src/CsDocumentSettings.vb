''' <summary>
''' Holds the per-document drawing defaults as public fields with initial values and no behaviour of
''' its own. These cover color, thickness and line style for sprinkler arcs, size and color for zone
''' and zone-sprinkler text, offset, size, color and leader settings for pipe and wire labels, and
''' dimension styling. Dimension settings keep separate decimal precision for feet (0) and meters
''' (2), along with font, text alignment, arrow type and whether text takes its color from the
''' entity. FeetDisplayFormat has no initializer and so starts at 0.
''' </summary>
Public Class CsDocumentSettings
    Public FeetDisplayFormat As Integer
    Public SprinklerArcColor As System.Windows.Media.Color = Windows.Media.Colors.Blue
    Public SprinklerArcThickness As Double = 0.1
    Public SprinklerArcLineStyle As CsLineStyle = CsLineStyle.Continuous
    Public ZoneTextSize As Double = 2
    Public ZoneTextColor As System.Windows.Media.Color = Windows.Media.Colors.Black
    Public ZoneSprinklerTextSize As Double = 2
    Public ZoneSprinklerTextColor As System.Windows.Media.Color = Windows.Media.Colors.Black
    Public PipeLabelOffset As Double = 1
    Public PipeLabelColor As System.Windows.Media.Color = Windows.Media.Colors.Black
    Public PipeLabelSize As Double = 1
    Public PipeLeaderColor As System.Windows.Media.Color = Windows.Media.Colors.Black
    Public PipeLeaderThickness As Double = 0.05
    Public WireLabelOffset As Double = 1
    Public WireLabelColor As System.Windows.Media.Color = Windows.Media.Colors.Black
    Public WireLabelSize As Double = 1
    Public WireLeaderColor As System.Windows.Media.Color = Windows.Media.Colors.Black
    Public WireLeaderThickness As Double = 0.05
    Public DimExtensionOvershoot As Double = 0.5
    Public DimExtensionOffset As Double = 0.5
    Public DimTextOffset As Double = 0.25
    Public DimTextAlignment As CsLeaderAlignment = CsLeaderAlignment.Middle
    Public DimArrowType As CsDimension.CsArrowType = CsDimension.CsArrowType.ArrowClosedFilled
    Public DimArrowSize As Double = 1
    Public DimFeetPrecision As Integer = 0
    Public DimMeterPrecision As Integer = 2
    Public DimTextSize As Double = 1
    Public DimFont As String = "Arial"
    Public DimFontBold As Boolean = False
    Public DimFontItalic As Boolean = False
    Public DimTextColor As System.Windows.Media.Color = Windows.Media.Colors.Black
    Public DimTextColorByEntity As Boolean = False
End Class
