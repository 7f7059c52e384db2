' Holds the import form's shared state: a scale factor, a file name, entity areas, a highlight
' colour, WPF drawing visuals and hosts, a sheet, a layer timer, canvases and changed layer-grid
' rows, plus the form's construction and disposal.
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports WWWpfControls
Imports WW.Cad.Model
Imports WW.Math
Imports WW.Cad.Model.Entities
Imports WW.Cad.Math
Imports WW.Cad.Drawing.GDI
Imports System.Windows.Media
Imports System.Windows.Controls
Imports wwWpfViewControl
Imports WW.Cad.IO
Imports ADODB
Imports System.Management
Imports System.Windows.Interop
Imports WW
Imports System.Collections.ObjectModel
Imports QuavaVio.CsTextSearcher

Partial Public Class CsImportDwg
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim xScale As Double = 1.0
    Dim pFileName As String = ""

    Private areas As New Collection(Of CsEntityArea)()
    ''' <summary>
    ''' Selected entities are coloured with RGB 255, 0, 100.
    ''' </summary>
    Private selectedEntityColor As EntityColor = EntityColor.CreateFromRgb(255, 0, 100)
    Dim Drawing As New System.Windows.Media.DrawingVisual()
    Dim DrawingHost As New CsDrawingHost(), SheetHost As New CsDrawingHost()
    Private UtilityHost As New CsDrawingHost()
    Private MeasureVisual As New System.Windows.Media.DrawingVisual()
    Public Sheet As New CsSheet(Nothing)
    Private sheetDV As System.Windows.Media.DrawingVisual = New System.Windows.Media.DrawingVisual()
    ''' <summary>
    ''' WithEvents lets methods in the class bind this timer's events with Handles clauses.
    ''' </summary>
    Private WithEvents layerTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
    Private drawingCanvas As New System.Windows.Controls.Canvas()
    Private changedLayerRows As New Collection(Of DataGridViewRow)()
    Private measure As New CsMeasure()
    Private WithEvents canvas As System.Windows.Controls.Canvas = New System.Windows.Controls.Canvas()

    ''' <summary>
    ''' Field initializers run before this constructor body, so they cannot reach the designer
    ''' controls that InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base form is disposed even if disposing the components container
        ' throws.
        Try
            ' When disposing is False, managed components are skipped and only the base cleanup
            ' runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
