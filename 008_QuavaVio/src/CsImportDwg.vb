' Declares the fields of a Windows Forms dialog that displays a DxfModel through WW.Cad WPF
' wireframe graphics, next to a layer grid and two alternative panels for choosing units. The
' graphics state comes in two parallel sets, one unprefixed and one prefixed with "s". Each set
' pairs a renderer, a cache, a config and a visual container. The remaining fields hold flags and
' points for panning, sheet moving, measuring and layer setting, plus six bitmaps.
Imports System.Windows.Media
Imports System.Threading
Imports System.Drawing
Imports System.Collections.ObjectModel
Imports WW.Cad.Actions
Imports WW.Cad.Commands
Imports WW.Cad.Drawing
Imports WW
Imports WW.Cad.IO
Imports WW.Cad.Drawing.Wpf
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Objects
Imports WW.Actions
Imports WW.Cad.Model.Tables

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CsImportDwg
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents dgLayers As System.Windows.Forms.DataGridView
    Friend WithEvents sfPanelUnitInterfaceWizard As SF_Panel.SFPanel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbIxrorioUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmbDwgUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents btnMeasure As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblDwgUnits As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' Counterpart of the wizard panel: it has its own pair of unit combo boxes, cmbDwgUnits2 and
    ''' cmbIxrorioUnits2.
    ''' </summary>
    Friend WithEvents sfPanelUnitInterfaceSimple As SF_Panel.SFPanel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cmbDwgUnits2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cmbIxrorioUnits2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnShowWizard As System.Windows.Forms.Button
    Friend WithEvents btnHideWizard As System.Windows.Forms.Button
    Friend WithEvents ColVisible As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colLayerName As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' This is the only Public field, so code outside the form can read or assign the model.
    ''' </summary>
    Public Model As DxfModel
    ''' <summary>
    ''' From here to the containers the fields come in pairs, and the s-prefixed member of each pair
    ''' belongs to a second, separate rendering set.
    ''' </summary>
    Private wpfGraphics As WpfWireframeGraphics3DUsingDrawingVisual
    Private sWpfGraphics As WpfWireframeGraphics3DUsingDrawingVisual
    Private graphicsCache As WireframeGraphics2Cache
    Private sGraphicsCache As WireframeGraphics2Cache
    Private graphicsConfig As GraphicsConfig
    Private sGraphicsConfig As GraphicsConfig

    Private vContainer As WW.Cad.Drawing.Wpf.WpfWireframeGraphics3DUsingDrawingVisual.VisualContainer
    Private svContainer As WW.Cad.Drawing.Wpf.WpfWireframeGraphics3DUsingDrawingVisual.VisualContainer

    Private paperSpaceLayout As DxfLayout
    Private selector As SelectInteractor
    Private commandInv As WW.Actions.CommandInvoker

    Private drawingExtentsRect As System.Windows.Rect

    ''' <summary>
    ''' These are qualified as System.Windows.Point because System.Drawing is imported, so an
    ''' unqualified Point would resolve to the integer System.Drawing.Point; these hold Double
    ''' coordinates.
    ''' </summary>
    Private xTrans, xTransAtMouseClick As System.Windows.Point
    Private pIsArchitectualScale As Boolean

    Private pUnitInterfaceType As UnitUiType

    ''' <summary>
    ''' Dim at class level declares a Private field, the same access as the fields around it.
    ''' </summary>
    Dim panLocation As System.Windows.Point
    Dim panning As Boolean

    Private settingLayers As Boolean

    Private pSelectedEntity As DxfEntity

    Private cancelEvents As Boolean

    Private scaleChanged As Boolean

    Private movingSheet As Boolean

    Private sheetOffsetHold As System.Windows.Point

    Dim formActivated As Boolean

    Dim pMeasureMode As Boolean

    ''' <summary>
    ''' One statement declares all six bitmaps, and each is Nothing until assigned.
    ''' </summary>
    Private trashcanBitmap, visibleOn, visibleOff, zoomExtentsBitmap, zoomPaperBitmap, measurementBitmap As System.Drawing.Bitmap

End Class
