Imports System.Windows

''' <summary>
''' The equipment commands whose dialog picks the item from its database: filters, transformers,
''' drainage equipment and the accessories of the four databases, all through CsEquipmentForm.
''' </summary>
Partial Public Class CsApplication

    Private Sub menuIrrigationFilters_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationFilters.Click, tbIrrigationFilters.Click
        openEquipmentForm(CsDataObjectType.CsFilter)
    End Sub

    Private Sub menuIrrigationIrrigationAccessories_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationIrrigationAccessories.Click, tbIrrigationIrrigationAccessories.Click
        openEquipmentForm(CsDataObjectType.CsAccessory, CsAccessoryType.Irrigation)
    End Sub

    Private Sub menuLandscapeAccessories_Click(sender As Object, e As RoutedEventArgs) Handles menuLandscapeAccessories.Click, tbLandscapeAccessories.Click
        openEquipmentForm(CsDataObjectType.CsAccessory, CsAccessoryType.Landscape)
    End Sub

    Private Sub menuLightingAccessories_Click(sender As Object, e As RoutedEventArgs) Handles menuLightingAccessories.Click, tbLightAccessories.Click
        openEquipmentForm(CsDataObjectType.CsAccessory, CsAccessoryType.Lighting)
    End Sub

    Private Sub menuLightingTransformers_Click(sender As Object, e As RoutedEventArgs) Handles menuLightingTransformers.Click, tbLightTransformers.Click
        openEquipmentForm(CsDataObjectType.CsTransformer)
    End Sub

    Private Sub menuDrainageEquipment_Click(sender As Object, e As RoutedEventArgs) Handles menuDrainageEquipment.Click, tbDrainEquipment.Click
        openEquipmentForm(CsDataObjectType.CsDrainageEquipment)
    End Sub

    Private Sub menuDrainageAccessories_Click(sender As Object, e As RoutedEventArgs) Handles menuDrainageAccessories.Click, tbDrainAccessories.Click
        openEquipmentForm(CsDataObjectType.CsAccessory, CsAccessoryType.Drainage)
    End Sub

    ''' <summary>
    ''' OpenForm restores an open form of the same type instead of showing a new one; as one form
    ''' type serves every kind, an open one of another kind is closed first.
    ''' </summary>
    Private Sub openEquipmentForm(ByVal objectType As CsDataObjectType, Optional ByVal accessoryType As CsAccessoryType = CsAccessoryType.Irrigation)
        If ActiveDocument Is Nothing Then Exit Sub
        For Each open As CsEquipmentForm In System.Windows.Forms.Application.OpenForms.OfType(Of CsEquipmentForm).ToList
            If open.ObjectType <> objectType Or open.AccessoryType <> accessoryType Then open.Close()
        Next
        Dim f As New CsEquipmentForm
        f.ObjectType = objectType
        f.AccessoryType = accessoryType
        OpenForm(f)
    End Sub

End Class
