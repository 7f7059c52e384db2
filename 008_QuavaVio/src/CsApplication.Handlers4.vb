Imports System.Windows

''' <summary>
''' The main window's commands for the drawn irrigation, lighting and drainage lines (drip tubing,
''' wire, drainage pipe, linear drains) and the landscape area/volume calculations. Each opens the
''' dialog that picks the item and starts drawing it (or assigns it to the selected areas).
''' </summary>
Partial Public Class CsApplication

    ''' <summary>One wire dialog serves irrigation and lighting wire; the command sets its type.</summary>
    Private wireForm As CsWireForm

    Private Sub menuIrrigationDripTubing_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationDripTubing.Click, tbIrrigationDripTubing.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsDripTubingForm)
    End Sub

    Private Sub menuWire_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationWire.Click, tbIrrigationWire.Click, menuLightingWireCable.Click, tbLightWireCable.Click
        If ActiveDocument Is Nothing Then Exit Sub
        showKeptForm(wireForm)
        wireForm.cmbWireType.SelectedIndex = If(sender Is menuIrrigationWire OrElse sender Is tbIrrigationWire, 0, 1)
    End Sub

    ''' <summary>One dialog serves drainage pipe and linear drains; the command sets which.</summary>
    Private Sub menuDrainagePipe_Click(sender As Object, e As RoutedEventArgs) Handles menuDrainagePipe.Click, tbDrainPipe.Click, menuDrainageLinearDrains.Click, tbDrainLinearDrains.Click
        If ActiveDocument Is Nothing Then Exit Sub
        Dim linear As Boolean = sender Is menuDrainageLinearDrains OrElse sender Is tbDrainLinearDrains
        openFormOfKind(New CsDrainagePipeForm With {.LinearDrain = linear}, Function(open) open.LinearDrain = linear)
    End Sub

    Private Sub menuLandscapeAreaVolumeCalcs_Click(sender As Object, e As RoutedEventArgs) Handles menuLandscapeAreaVolumeCalcs.Click, tbLandscapeAreaVolumeCalcs.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsAreaForm)
    End Sub

End Class
