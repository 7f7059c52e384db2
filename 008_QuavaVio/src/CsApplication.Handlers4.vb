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

    Private Sub menuWire_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationWire.Click, tbIrrigationWire.Click, menuLightingWireCable.Click, tbLightWireCable.Click, tbBtnAddLightWire.Click
        If ActiveDocument Is Nothing Then Exit Sub
        showKeptForm(wireForm)
        wireForm.cmbWireType.SelectedIndex = If(sender Is menuIrrigationWire OrElse sender Is tbIrrigationWire, 0, 1)
    End Sub

    Private Sub menuDrainagePipe_Click(sender As Object, e As RoutedEventArgs) Handles menuDrainagePipe.Click, tbDrainPipe.Click, tbBtnAddDrainPipe.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsDrainagePipeForm)
    End Sub

    Private Sub menuDrainageLinearDrains_Click(sender As Object, e As RoutedEventArgs) Handles menuDrainageLinearDrains.Click, tbDrainLinearDrains.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsLinearDrainForm)
    End Sub

    Private Sub menuLandscapeAreaVolumeCalcs_Click(sender As Object, e As RoutedEventArgs) Handles menuLandscapeAreaVolumeCalcs.Click, tbLandscapeAreaVolumeCalcs.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsAreaForm)
    End Sub

End Class
