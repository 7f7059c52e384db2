Imports System.IO
Imports QuavaVio

''' <summary>
''' Lighting catalogue objects that load under Mono. The database classes read modMain's
''' connections, which hold WPF types, so only their stream and copy rules run here.
''' </summary>
Public Class LightingTests

    Private Shared Function saved(config As CsFixtureConfiguration) As Byte()
        Using stream As New MemoryStream, bw As New BinaryWriter(stream)
            config.Save(bw)
            Return stream.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub FixtureConfiguration_CopySavesAsTheOriginal()
        Dim config As New CsFixtureConfiguration(Nothing)
        config.Key = "FX1"
        config.Description = "Brass Path Light 4 W"
        config.NumberOfLamps = 1
        config.Lamp = New CsLamp With {.Key = "LMP1", .Description = "4 W LED Bi-Pin", .Wattage = 4, .Voltage = 12}
        Assert.Equal(saved(config), saved(config.Clone(Nothing)))
    End Sub

End Class
