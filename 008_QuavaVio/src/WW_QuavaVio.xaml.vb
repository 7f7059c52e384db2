Imports WW.Cad.Model.Entities
Imports WW.Math
Imports System.Windows.Interop
Imports WW.Math.Geometry
Imports System.Windows
Imports WW.Cad.Model
Imports System.Windows.Controls
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Deployment.Application
Imports System.Data.SqlClient
Imports Microsoft.STD.PDB
Imports WW.Cad.Geometry
Imports WW.Cad.Model.Objects
Imports Microsoft.Win32
Imports WW.Actions
Imports WW.Cad.Drawing.GDI
Imports WW.Cad.Base
Imports System.Data.OleDb
Imports WW.Math.Collections
Imports System.Printing
Imports System.Drawing.Printing
Imports Spire.Pdf

Partial Public Class CsApplication
    Inherits System.Windows.Window

#Region "design"

    ''' <summary>
    ''' WithEvents lets any method in this class attach to these items through a Handles clause.
    ''' Assigning a different MenuItem to one of these fields moves its handlers to the new item,
    ''' and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents menuDrawLeader As MenuItem
    Friend WithEvents menuDrawDoorWindow As MenuItem
    Friend WithEvents menuDrawDimQuick As MenuItem
    Friend WithEvents menuDrawDimHorizontal As MenuItem
    Friend WithEvents menuDrawDimVertical As MenuItem
    Friend WithEvents menuDrawDimAligned As MenuItem
    Friend WithEvents menuDrawDimRadius As MenuItem
    Friend WithEvents menuDrawDimDiameter As MenuItem
    Friend WithEvents menuDrawDimAngular As MenuItem
    Friend WithEvents menuDrawMeasurement As MenuItem
    Friend WithEvents menuDrawPointRelative As MenuItem
    Friend WithEvents menuDrawPointAbsolute As MenuItem
    Friend WithEvents menuDrawPointPolar As MenuItem
    Friend WithEvents menuDrawPointPolarRight As MenuItem
    Friend WithEvents menuDrawPointPolarUp As MenuItem
    Friend WithEvents menuDrawPointPolarLeft As MenuItem
    Friend WithEvents menuDrawPointPolarDown As MenuItem
    Friend WithEvents menuDrawMiscellaneousSymbols As MenuItem
    ''' <summary>
    ''' Every Handles clause that names one of these fields depends on that name, so renaming a
    ''' field means updating each of those clauses too.
    ''' </summary>
    Friend WithEvents menuIrrigationSprinklers As MenuItem
    Friend WithEvents menuIrrigationWaterSources As MenuItem
    Friend WithEvents menuIrrigationBackflow As MenuItem
    Friend WithEvents menuIrrigationControlValves As MenuItem
    Friend WithEvents menuIrrigationFilters As MenuItem
    Friend WithEvents menuIrrigationIrrigationAccessories As MenuItem
    Friend WithEvents menuIrrigationPipe As MenuItem
    Friend WithEvents menuIrrigationPipeHop As MenuItem
    Friend WithEvents menuIrrigationSleeving As MenuItem
    Friend WithEvents menuIrrigationDripTubing As MenuItem
    Friend WithEvents menuIrrigationWire As MenuItem
    Friend WithEvents menuIrrigationTotalFlow As MenuItem
    Friend WithEvents menuIrrigationZoning As MenuItem
    Friend WithEvents menuIrrigationDistribution As MenuItem
    Friend WithEvents menuIrrigationPipeSizing As MenuItem
    Friend WithEvents menuIrrigationHydraulics As MenuItem
    Friend WithEvents menuIrrigationMoveLabels As MenuItem
    Friend WithEvents menuIrrigationIrricalc As MenuItem
    Friend WithEvents menuIrrigationTiedAssemblies As MenuItem
    ''' <summary>
    ''' Friend access makes these items reachable from anywhere in the assembly, not only from this
    ''' window.
    ''' </summary>
    Friend WithEvents menuLandscapePlants As MenuItem
    Friend WithEvents menuLandscapeAreaVolumeCalcs As MenuItem
#End Region

End Class
