Imports System.Windows

''' <summary>
''' The Irrigation, Landscape, Lighting, Drainage, Tools and Help commands of the main window's
''' menus and toolbars. Each opens the dialog that does the work (the equipment dialogs hand the
''' symbol or line to place to the drawing themselves) or starts the drawing mode.
''' </summary>
Partial Public Class CsApplication

#Region " Irrigation "

    ''' <summary>
    ''' Needs an open document: without one the click does nothing. It passes the SprinklerForm
    ''' member it keeps, where handlers using OpenForm build a new dialog on every click.
    ''' </summary>
    Private Sub tbBtnAddSprinkler_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationSprinklers.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(SprinklerForm)
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button share this handler, like the other handlers that list
    ''' two controls.
    ''' </summary>
    Private Sub menuIrrigationWaterSources_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationWaterSources.Click, tbIrrigationWaterSources.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(WaterSourceForm)
    End Sub

    Private Sub menuIrrigationBackflow_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationBackflow.Click, tbIrrigationBackflow.Click
        ' A new CsBackflowForm is built on each click and handed to OpenForm, so nothing from an
        ' earlier backflow dialog is reused here.
        If ActiveDocument IsNot Nothing Then OpenForm(New CsBackflowForm)
    End Sub

    Private Sub menuIrrigationControlValves_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationControlValves.Click, tbIrrigationControlValves.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsValveForm)
    End Sub

    ''' <summary>
    ''' Only the menu is wired here; tbBtnAddPipe_Click forwards to this handler, so both end at the
    ''' same PipeForm.
    ''' </summary>
    Private Sub tbBtnAddLateral_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationPipe.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(PipeForm)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached elsewhere; it forwards the same
    ''' sender and event arguments.
    ''' </summary>
    Private Sub tbBtnAddPipe_Click(sender As Object, e As RoutedEventArgs)
        tbBtnAddLateral_Click(sender, e)
    End Sub

    ''' <summary>Pipe and drainage pipe hops and lighting wire hops share the drawing's PipeHop mode.</summary>
    Private Sub menuPipeHop_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationPipeHop.Click, tbIrrigationPipeHop.Click, menuDrainagePipeHop.Click, tbDrainPipeHop.Click,
        menuLightingWireHop.Click, tbLightPipeHop.Click
        ' Returns before HopType is touched, because HopType is set on the active document itself.
        If ActiveDocument Is Nothing Then Exit Sub
        ' HopType is set before the mode starts. Only the two lighting controls give Wire; the
        ' four pipe and drainage controls give Pipe, so menuDrainagePipeHop draws a pipe hop.
        ActiveDocument.HopType = If(sender Is menuLightingWireHop OrElse sender Is tbLightPipeHop, CsHopType.Wire, CsHopType.Pipe)
        ' The second argument records PipeHop as the mode to repeat, so a repeat returns to hops
        ' of the HopType just set.
        startMode(CsMode.PipeHop, CsLastRepeatableMode.PipeHop)
    End Sub

    Private Sub menuIrrigationSleeving_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationSleeving.Click, tbIrrigationSleeving.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsSleeveForm)
    End Sub

    Private Sub menuIrrigationTotalFlow_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationTotalFlow.Click, tbIrrigationTotalFlow.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsTotalFlowForm)
    End Sub

    Private Sub tbBtnAddIrrigationControllerZone_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationZoning.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(ZoningForm)
    End Sub

    Private Sub menuIrrigationDistribution_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationDistribution.Click, tbIrrigationDistribution.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsDistribution)
    End Sub

    Private Sub menuIrrigationPipeSizing_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationPipeSizing.Click, tbIrrigationPipeSizing.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New csPipeSizing)
    End Sub

    Private Sub menuIrrigationHydraulics_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationHydraulics.Click, tbIrrigationHydrualics.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(HydraulicsForm)
    End Sub

    Private Sub menuIrrigationMoveLabels_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationMoveLabels.Click
        ' Unlike the dialog handlers, this one does not check for an open document before it
        ' starts the mode.
        startMode(CsMode.MovePipeLabels)
    End Sub

    Private Sub tbBtnIcCalculator_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationIrricalc.Click
        ' Runs whether or not a document is open.
        loadIrricalcProject()
    End Sub

    Private Sub menuTiedAssemblies_Click(sender As Object, e As RoutedEventArgs) Handles menuIrrigationTiedAssemblies.Click, menuLandscapeTiedAssemblies.Click, menuLightingTiedAssemblies.Click,
        menuDrainageTiedAssemblies.Click
        ' The form is built first so its AssemblyType can be set before it is shown or matched.
        Dim f As New CsTiedAssembliesForm
        ' 1 is irrigation, 2 landscape, 3 lighting and 4 drainage.
        If sender Is menuLandscapeTiedAssemblies Then
            f.AssemblyType = 2
        ElseIf sender Is menuLightingTiedAssemblies Then
            f.AssemblyType = 3
        ElseIf sender Is menuDrainageTiedAssemblies Then
            f.AssemblyType = 4
        Else
            ' Reached only from menuIrrigationTiedAssemblies, the one remaining control in the
            ' Handles list.
            f.AssemblyType = 1
        End If
        ' The test compares an open form's AssemblyType with the one set above. For example,
        ' Lighting gives 3, so only an open form of type 3 is matched, not an irrigation one.
        openFormOfKind(f, Function(open) open.AssemblyType = f.AssemblyType)
    End Sub

#End Region

#Region " Landscape "

    ''' <summary>The plants dialog places plants one by one or over an area (sod).</summary>
    Private Sub tbBtnAddCrop_Click(sender As Object, e As RoutedEventArgs) Handles menuLandscapePlants.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(PlantForm)
    End Sub

    Private Sub tbBtnAddSod_Click(sender As Object, e As RoutedEventArgs)
        ' Forwards to the plants handler, so this button and the Plants menu open the same
        ' PlantForm.
        tbBtnAddCrop_Click(sender, e)
    End Sub

    Private Sub tbBtnJoinCrop_Click(sender As Object, e As RoutedEventArgs) Handles menuLandscapeCombinePlants.Click
        ' Combines plants directly without a dialog or a document check here.
        CsPlantFX.CombinePlants()
    End Sub

    Private Sub tbBtnJoinSod_Click(sender As Object, e As RoutedEventArgs)
        ' Forwards to tbBtnJoin_Click, not to tbBtnJoinCrop_Click.
        tbBtnJoin_Click(sender, e)
    End Sub

    Private Sub tbBtnExpandCodes_Click(sender As Object, e As RoutedEventArgs) Handles menuLandscapeQuantityLabel.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(QuantityLabelForm)
    End Sub

    Private Sub menuLandscapeShadow_Click(sender As Object, e As RoutedEventArgs) Handles menuLandscapeShadow.Click, tbLandscapeShadow.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(ShadowForm)
    End Sub

#End Region

#Region " Lighting and drainage "

    Private Sub tbBtnAddLightFixture_Click(sender As Object, e As RoutedEventArgs) Handles menuLightingFixtures.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsFixtureDatabase)
    End Sub

    Private Sub menuLightingTotalWattage_Click(sender As Object, e As RoutedEventArgs) Handles menuLightingTotalWattage.Click, tbLightTotalWattage.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsTotalWattage)
    End Sub

    Private Sub menuLightingLightingCalculations_Click(sender As Object, e As RoutedEventArgs) Handles menuLightingLightingCalculations.Click, tbLightVoltageDrop.Click
        ' Runs the calculation at once instead of opening a dialog; the menu item and the voltage
        ' drop button both reach it.
        If ActiveDocument IsNot Nothing Then LightingCalculations.Calculate()
    End Sub

    Private Sub menuDrainageRunoff_Click(sender As Object, e As RoutedEventArgs) Handles menuDrainageRunoff.Click, tbDrainRunoffCalcs.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsDrainageCalculations)
    End Sub

#End Region

#Region " Tools "

    ''' <summary>
    ''' The dialog's Insert Image stores the image type and link or embed choice in the settings.
    ''' Closing the dialog clears its Image, so the picture is taken from its FileName: the file it
    ''' was opened from or saved to (Insert Image saves an edited, pasted or PDF image first).
    ''' </summary>
    Private Sub tbBtnAddPixelateImage_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsImageManagement.Click
        ' The document is read once into doc, so every later step works on the same document.
        Dim doc As CsDocument = ActiveDocument
        If doc Is Nothing Then Exit Sub
        Dim f As New CsImageForm2
        ' Cancel, or any result other than OK, returns before the document is changed.
        If f.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' Clears the document's current entity before the new image is made and placed.
        doc.ClearCurrentEntity()
        ' With embedding on, the bitmap is loaded from f.FileName and passed in. With it off, only
        ' the path is passed, so the image stays linked to that file.
        Dim img As CsImage = If(Settings.ImageEmbed, New CsImage(doc, Settings.ImageType, GetBitmapImage(f.FileName)), New CsImage(doc, Settings.ImageType, f.FileName))
        ' An image that ends up with no picture is deleted at once and nothing is placed. The
        ' colon puts both statements inside the If.
        If img.Image Is Nothing Then img.Delete(True) : Exit Sub
        ' The embed flag and opacity are copied from the settings after the image is built.
        img.ImageEmbedded = Settings.ImageEmbed
        img.Opacity = Settings.ImageOpacity
        ' Image mode lets the user put the new entity on the drawing.
        placeEntity(img, CsMode.Image)
    End Sub

    Private Sub menuToolsAutoSymbolLabel_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsAutoSymbolLabel.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsAutoSymbolLabel)
    End Sub

    ''' <summary>The legend is built where the next click puts it.</summary>
    Private Sub menuToolsSymbolLegend_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsSymbolLegend.Click, tbReportsLegend.Click
        ' No document check is made before the placement mode starts.
        startMode(CsMode.LegendPlacement)
    End Sub

    Private Sub menuToolsMaterialEstimate_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsMaterialEstimate.Click, tbReportsMaterialEstimate.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsMaterialEstimateForm)
    End Sub

    ''' <summary>Modal: OK reopens the database connections on the chosen folder.</summary>
    Private Sub menuToolsDatabaseLocation_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsDatabaseLocation.Click
        Dim f As New CsDatabaseLocation
        ' Modal, and it needs no open document. The dialog result is not read here.
        f.ShowDialog()
    End Sub

    Private Sub menuToolsPurge_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsPurge.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsPurgeForm)
    End Sub

    Private Sub menuToolsEntityLocator_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsEntityLocator.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsEntityLocator)
    End Sub

    Private Sub menuToolsDrawingTime_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsDrawingTime.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsDrawingTimeEditor)
    End Sub

    Private Sub menuToolsOptions_Click(sender As Object, e As RoutedEventArgs) Handles menuToolsGeneral.Click, menuToolsIrrigation.Click,
        menuToolsLandscape.Click, menuToolsLighting.Click, menuToolsDrainage.Click, menuToolsLayerLinearLengths.Click, menuToolsDimensions.Click,
        menuToolsLanguageSettings.Click
        ' The Options submenu lists its items in the order of CsOptions' pages.
        Dim frm As New CsOptions
        ' IndexOf finds the clicked item's position in the submenu. For example, the item in
        ' fourth place selects page index 3.
        frm.TabControl1.SelectedIndex = menuToolsOptions.Items.IndexOf(sender)
        ' The test compares selected page indexes, so an open CsOptions showing another page does
        ' not count as a match.
        openFormOfKind(frm, Function(open) open.TabControl1.SelectedIndex = frm.TabControl1.SelectedIndex)
    End Sub

#End Region

#Region " Help "

    Private Sub menuHelpHelp_Click(sender As Object, e As RoutedEventArgs) Handles menuHelpHelp.Click
        ' The help file is found by joining Path and help.chm with a backslash. Passing Nothing
        ' gives the help no parent control.
        System.Windows.Forms.Help.ShowHelp(Nothing, Path & "\help.chm")
    End Sub

    Private Sub menuHelpSubscription_Click(sender As Object, e As RoutedEventArgs) Handles menuHelpSubscription.Click
        ' Closing the window clears SubscriptionWindow, so a new one is made next time.
        If SubscriptionWindow Is Nothing Then SubscriptionWindow = New CsSubscriptionWindow
        SubscriptionWindow.Show()
        ' Activate brings forward a subscription window that is already open behind others. Show
        ' alone would leave it where it is.
        SubscriptionWindow.Activate()
    End Sub

    Private Async Sub menuHelpCheckForUpdates_Click(sender As Object, e As RoutedEventArgs) Handles menuHelpCheckForUpdates.Click
        ' Awaiting keeps the window responsive while the check runs. Async Sub fits an event
        ' handler that returns nothing.
        Await CheckForUpdates(True)
    End Sub

    Private Sub menuHelpAbout_Click(sender As Object, e As RoutedEventArgs) Handles menuHelpAbout.Click
        Dim about As New CsAboutWindow
        ' The main window is set as owner before ShowDialog, so the About window is modal to it
        ' and stays on top of it.
        about.Owner = Me
        about.ShowDialog()
    End Sub

#End Region

End Class
