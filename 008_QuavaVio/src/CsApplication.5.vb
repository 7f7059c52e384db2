Imports SyraZo.RainCAD.Platform.Core
Imports System.Windows.Markup
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports WW.Cad.Drawing
Imports SyraZo.RainCAD.Platform.Gui
Imports WW.Cad.Model
Imports WW.Math
Imports System.IO
Imports Xceed.Wpf.Toolkit
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization
Imports SyraZo.RainCAD.Common.Core
Imports SyraZo.RainCAD.Platform.Gui.Layout
Imports SyraZo.RainCAD.Platform.Gui.Infrastructure
Imports SyraZo.RainCAD.Platform.Gui.View
Imports WW.Cad.IO
Imports IoPath = System.IO.Path
Imports WW.Cad.Model.Entities
Imports WW.Math.Geometry
Imports SyraZo.RainCAD.Applications.MasterClass.Core
Imports SyraZo.RainCAD.Platform.Gui.ViewModel
Imports SyraZo.RainCAD.Platform.Gui.PropertyEditor

Partial Public Class CsApplication
    Inherits Window

#Region "Ribbon UI"


#Region "Exports"
    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses. Assigning a new Button to any of
    ''' these fields moves those handlers from the old instance to the new one. Assigning Nothing
    ''' leaves them unattached.
    ''' </summary>
    Friend WithEvents tbIrrigationWaterSources As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationSpinklers As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationBackflow As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationControlValves As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationFilters As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationIrrigationAccessories As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationPipe As System.Windows.Controls.Button
    ''' <summary>
    ''' Pipe hop has a separate Button in the irrigation, lighting and drainage groups. Each one
    ''' needs its own handler, or a shared Handles list that names all three.
    ''' </summary>
    Friend WithEvents tbIrrigationPipeHop As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationSleeving As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationDripTubing As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationWire As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationTotalFlow As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationZoning As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationDistribution As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationPipeSizing As System.Windows.Controls.Button
    Friend WithEvents tbIrrigationHydrualics As System.Windows.Controls.Button
    ''' <summary>
    ''' The ToolBar fields are WithEvents too, so toolbar-level events can be handled apart from the
    ''' buttons inside them.
    ''' </summary>
    Friend WithEvents tbReportsLegend As System.Windows.Controls.Button
    Friend WithEvents tbReportsMaterialEstimate As System.Windows.Controls.Button
    Friend WithEvents tbLandscapePlants As System.Windows.Controls.Button
    Friend WithEvents tbLandscapeAccessories As System.Windows.Controls.Button
    Friend WithEvents tbLandscapeAreaVolumeCalcs As System.Windows.Controls.Button
    Friend WithEvents tbLandscapeCombinePlants As System.Windows.Controls.Button
    Friend WithEvents tbLandscapeQuantityLabel As System.Windows.Controls.Button
    Friend WithEvents tbLandscapeShadow As System.Windows.Controls.Button
    ''' <summary>
    ''' This is a Button, not a ToolBar, so handlers for it take Button events.
    ''' </summary>
    Friend WithEvents tbMiscellaneous As System.Windows.Controls.Button
    Friend WithEvents tbLightFixtures As System.Windows.Controls.Button
    Friend WithEvents tbLightTransformers As System.Windows.Controls.Button
    Friend WithEvents tbLightAccessories As System.Windows.Controls.Button
    Friend WithEvents tbLightWireCable As System.Windows.Controls.Button
    Friend WithEvents tbLightPipeHop As System.Windows.Controls.Button
    Friend WithEvents tbLightTotalWattage As System.Windows.Controls.Button
    Friend WithEvents tbLightVoltageDrop As System.Windows.Controls.Button
    Friend WithEvents tbDrainEquipment As System.Windows.Controls.Button
    Friend WithEvents tbDrainLinearDrains As System.Windows.Controls.Button
    Friend WithEvents tbDrainPipe As System.Windows.Controls.Button
    Friend WithEvents tbDrainPipeHop As System.Windows.Controls.Button
    Friend WithEvents tbDrainAccessories As System.Windows.Controls.Button
    Friend WithEvents tbDrainRunoffCalcs As System.Windows.Controls.Button
    ''' <summary>
    ''' This field is typed as Grid, so whatever is assigned to it must be a Grid or a subclass of
    ''' Grid.
    ''' </summary>
    Friend WithEvents gridMain As System.Windows.Controls.Grid
#End Region

#End Region
End Class
