Imports System.Windows

''' <summary>
''' The equipment commands whose dialog picks the item from its database: filters, transformers,
''' drainage equipment and the accessories of the four databases, all through CsEquipmentForm; the
''' Equipment Costs and Update Database commands, which work on those databases; and the Help menu's
''' pages on the program's server.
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

    ''' <summary>Edits the equipment tables' prices and symbol labels, with or without a drawing.</summary>
    Private Sub menuToolsEquipmentCosts_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsEquipmentCosts.Click
        OpenForm(New CsEquipmentCosts)
    End Sub

    ''' <summary>Brings the open databases' tables up to the program's layout; safe to run again.</summary>
    Private Sub menuToolsUpdateDatabase_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsUpdateDatabase.Click
        updateDatabases()
        Settings.LastDatabaseUpdate = Date.Today.ToShortDateString
        MsgBox("The databases are up to date.", , "Update Database")
    End Sub

    Private Sub menuHelpOlc_Click(sender As Object, e As RoutedEventArgs) Handles menuHelpOlc.Click
        Process.Start(My.Settings.ServerAddress & "ixrorio/community.aspx")
    End Sub

    Private Sub menuHelpHelpdesk_Click(sender As Object, e As RoutedEventArgs) Handles menuHelpHelpdesk.Click
        Process.Start(My.Settings.ServerAddress & "ixrorio/helpdesk.aspx")
    End Sub

    ''' <summary>Update to 64-bit is offered only in a 32-bit process.</summary>
    Private Sub menuHelp_SubmenuOpened(sender As Object, e As RoutedEventArgs) Handles menuHelp.SubmenuOpened
        menuHelpUpdate64.Visibility = If(Environment.Is64BitProcess, Visibility.Collapsed, Visibility.Visible)
    End Sub

    Private Sub menuHelpUpdate64_Click(sender As Object, e As RoutedEventArgs) Handles menuHelpUpdate64.Click
        Process.Start(My.Settings.ServerAddress & "ixrorio/download64.aspx")
    End Sub

End Class
