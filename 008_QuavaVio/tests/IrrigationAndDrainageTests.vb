Imports QuavaVio

''' <summary>
''' Irrigation and drainage model classes that run without the WPF main window.
''' </summary>
Public Class IrrigationAndDrainageTests

    ''' <summary>The estimate clones tied-assembly supplies (CsReportWorker); Type picks the database a later load reads.</summary>
    <Fact>
    Public Sub SupplyClone_KeepsItsType()
        Dim supply As New CsSupply With {.key = "TAS5", .description = "Tree Stake 8 ft", .[Type] = CsAccessoryType.Drainage}
        Assert.Equal(CsAccessoryType.Drainage, supply.Clone().[Type])
    End Sub

End Class
