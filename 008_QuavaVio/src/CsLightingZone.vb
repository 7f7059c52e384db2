Public Class CsLightingZone
    'A zone is a group of fixtures that are connected to a common line. This has to be drawn out as it is not defined in any autocad object.

    Public Transformer As CsTransformer
    Public ZoneNumber As Integer
    Public ZoneColor As Windows.Media.Color

    ' Collections hold multiple entities.
    Friend Nodes As New Collection
    Friend ConnectingWire As New Collection
    ''' <summary>
    ''' Loops cast each item to CsFixture, so it must hold only fixtures.
    ''' </summary>
    Friend Fixtures As New Collection

    ReadOnly Property HighestVoltageDrop As Double
        Get
            ' Compute the voltage drop using CalculatedVoltage instead of CalculatedVoltageDrop

            Dim tempDrop As Double
            ' Starts at 0, so an empty zone, or one where every calculated voltage exceeds its
            ' rating, returns 0.
            Dim highestDrop As Double

            Dim fixture As CsFixture
            For Each fixture In Fixtures
                ' For example, a 12V lamp calculated at 10.8V gives a drop of 1.2.
                tempDrop = fixture.Voltage - fixture.CalculatedVoltage  'Calculated Voltage is the same format as the lamp rated voltage eg 12V or 24V. So the voltage drop is the difference between the rated voltage and the calculated voltage.
                If tempDrop > highestDrop Then highestDrop = tempDrop

            Next

            Return highestDrop


        End Get
    End Property

    ReadOnly Property LowestVoltageDrop As Double
        Get
            ' Compute the voltage drop using CalculatedVoltage instead of CalculatedVoltageDrop

            Dim tempDrop As Double
            Dim lowestDrop As Double
            ' VB Collection indexes start at 1, so this seeds the minimum from the first fixture.
            ' An empty zone returns 0.
            If Fixtures.Count > 0 Then lowestDrop = Fixtures(1).Voltage - Fixtures(1).CalculatedVoltage 'Set the default to the first fixture
            Dim fixture As CsFixture
            For Each fixture In Fixtures
                tempDrop = fixture.Voltage - fixture.CalculatedVoltage  'Calculated Voltage is the same format as the lamp rated voltage eg 12V or 24V. So the voltage drop is the difference between the rated voltage and the calculated voltage.
                If tempDrop < lowestDrop Then lowestDrop = tempDrop

            Next

            Return lowestDrop


        End Get
    End Property
    ReadOnly Property TotalWattage As Double
        Get
            ' Compute the total wattage for this zone by summing the wattage of all fixtures
            Dim fixture As CsFixture
            For Each fixture In Fixtures
                ' Sums into the property's own return value, which starts at 0.
                TotalWattage += fixture.Lamp.Wattage
            Next
        End Get
    End Property
End Class
