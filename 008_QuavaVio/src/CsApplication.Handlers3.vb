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

    Private Sub openEquipmentForm(ByVal objectType As CsDataObjectType, Optional ByVal accessoryType As CsAccessoryType = CsAccessoryType.Irrigation)
        If ActiveDocument Is Nothing Then Exit Sub
        Dim f As New CsEquipmentForm
        f.ObjectType = objectType
        f.AccessoryType = accessoryType
        openFormOfKind(f, Function(open) open.ObjectType = objectType And open.AccessoryType = accessoryType)
    End Sub

    ''' <summary>
    ''' OpenForm restores an open form of the same type instead of showing a new one; where one form
    ''' type serves several kinds, an open one of another kind is closed first.
    ''' </summary>
    Private Sub openFormOfKind(Of T As System.Windows.Forms.Form)(ByVal f As T, ByVal sameKind As Func(Of T, Boolean))
        For Each open As T In System.Windows.Forms.Application.OpenForms.OfType(Of T).ToList
            If Not sameKind(open) Then open.Close()
        Next
        OpenForm(f)
    End Sub

End Class
