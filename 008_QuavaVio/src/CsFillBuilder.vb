' Designer-side declarations for a Windows Forms user control that edits a fill, with tab pages
' and inputs whose names point to solid, linear-gradient, radial-gradient, hatch and image fills,
' plus a template grid and a preview panel. The child controls are declared WithEvents so handler
' methods elsewhere in the class can attach with Handles clauses. The fields after the controls
' hold the edited CsFill, a WPF Canvas, a drawing host and three DrawingVisual objects, all
' created as the control is built. The constructor calls InitializeComponent, which must run
' before any child control is used.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.DefaultEvent("FillChanged")> _
Partial Public Class CsFillBuilder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base disposal still runs even if disposing the
        ' component container throws.
        Try
            ' The container is disposed only when Dispose is called explicitly (disposing is True)
            ' and only if it was ever created; on the finalizer path, other managed objects must
            ' not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base UserControl disposal releases the window handle and the child controls it
            ' hosts, so it must run on every path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control below is assigned inside InitializeComponent, so these fields are Nothing until
    ''' the constructor has called it.
    ''' </summary>
    Private WithEvents txtRenderScale As System.Windows.Forms.TextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents txtRenderAngle As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents cmbRenderType As System.Windows.Forms.ComboBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents tabMain As System.Windows.Forms.TabControl
    Private WithEvents TabPage1 As System.Windows.Forms.TabPage
    Private WithEvents TabPage2 As System.Windows.Forms.TabPage
    Private WithEvents SfPanel3 As SF_Panel.SFPanel
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents lblSolidColor As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents TabPage3 As System.Windows.Forms.TabPage
    Private WithEvents SfPanel5 As SF_Panel.SFPanel
    Private WithEvents txtLinearGradiantAngle As System.Windows.Forms.TextBox
    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents lblLinearGradiantColor2 As System.Windows.Forms.Label
    Private WithEvents Label19 As System.Windows.Forms.Label
    Private WithEvents lblLinearGradiantColor1 As System.Windows.Forms.Label
    Private WithEvents Label23 As System.Windows.Forms.Label
    Private WithEvents Label20 As System.Windows.Forms.Label
    Private WithEvents Label21 As System.Windows.Forms.Label
    Private WithEvents TabPage4 As System.Windows.Forms.TabPage
    Private WithEvents SfPanel6 As SF_Panel.SFPanel
    Private WithEvents lblRadialGradiantColor2 As System.Windows.Forms.Label
    Private WithEvents Label25 As System.Windows.Forms.Label
    Private WithEvents lblRadialGradiantColor1 As System.Windows.Forms.Label
    Private WithEvents Label27 As System.Windows.Forms.Label
    Private WithEvents Label28 As System.Windows.Forms.Label
    Private WithEvents Label29 As System.Windows.Forms.Label
    Private WithEvents TabPage5 As System.Windows.Forms.TabPage
    Private WithEvents SfPanel7 As SF_Panel.SFPanel
    Private WithEvents btnReloadHatches As System.Windows.Forms.Button
    ''' <summary>
    ''' Two separate CsHatchComboBox instances are declared here and further down as
    ''' cmbHatchPattern; they are independent fields.
    ''' </summary>
    Private WithEvents cmbHatch As CsHatchComboBox
    Private WithEvents Label38 As System.Windows.Forms.Label
    Private WithEvents txtScale As System.Windows.Forms.TextBox
    Private WithEvents Label37 As System.Windows.Forms.Label
    Private WithEvents txtHatchAngle As System.Windows.Forms.TextBox
    Private WithEvents Label36 As System.Windows.Forms.Label
    Private WithEvents lblHatchBackgroundColor As System.Windows.Forms.Label
    Private WithEvents Label31 As System.Windows.Forms.Label
    Private WithEvents lblHatchColor As System.Windows.Forms.Label
    Private WithEvents Label33 As System.Windows.Forms.Label
    Private WithEvents Label34 As System.Windows.Forms.Label
    Private WithEvents Label35 As System.Windows.Forms.Label
    Private WithEvents panelRenderPreview As System.Windows.Forms.Panel
    Private WithEvents SfPanel2 As SF_Panel.SFPanel
    ''' <summary>
    ''' ElementHost is the interop control that lets WPF content be shown inside this Windows Forms
    ''' control.
    ''' </summary>
    Private WithEvents ElementHost As System.Windows.Forms.Integration.ElementHost
    Private WithEvents picRadiantGradiantCenter As System.Windows.Forms.PictureBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents chkHideEntityOutline As System.Windows.Forms.CheckBox
    Private WithEvents TabPage6 As System.Windows.Forms.TabPage
    Private WithEvents SfPanel8 As SF_Panel.SFPanel
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents TabPage7 As System.Windows.Forms.TabPage
    Private WithEvents SfPanel9 As SF_Panel.SFPanel
    Private WithEvents Label14 As System.Windows.Forms.Label
    Private WithEvents txtImageScale As System.Windows.Forms.TextBox
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents txtImageAngle As System.Windows.Forms.TextBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents panelFillImage As System.Windows.Forms.Panel
    Private WithEvents btnImageSelect As System.Windows.Forms.Button
    Private WithEvents picImage As System.Windows.Forms.PictureBox
    Private WithEvents TabPage8 As System.Windows.Forms.TabPage
    Private WithEvents SfPanel10 As SF_Panel.SFPanel
    Private WithEvents SfPanel4 As SF_Panel.SFPanel
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents btnApply As System.Windows.Forms.Button
    Private WithEvents btnTemplate As System.Windows.Forms.Button
    Private WithEvents dgTemplates As System.Windows.Forms.DataGridView
    Private WithEvents colImage As System.Windows.Forms.DataGridViewImageColumn
    Private WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents colType As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents cmbHatchPattern As CsHatchComboBox
    Private WithEvents ilMain32 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Eight CsSliderNumBox fields follow, named to match the solid, gradient, hatch and image
    ''' opacity inputs on their tabs.
    ''' </summary>
    Private WithEvents sliderSolidOpacity As CsSliderNumBox
    Private WithEvents sliderLinearGradiantOpacity2 As CsSliderNumBox
    Private WithEvents sliderLinearGradiantOpacity1 As CsSliderNumBox
    Private WithEvents sliderRadialGradiantOpacity2 As CsSliderNumBox
    Private WithEvents sliderRadialGradiantOpacity1 As CsSliderNumBox
    Private WithEvents sliderHatchBackgroundOpacity As CsSliderNumBox
    Private WithEvents sliderHatchOpacity As CsSliderNumBox
    Private WithEvents sliderImageOpacity As CsSliderNumBox

    ''' <summary>
    ''' A Boolean field starts as False, so this flag is off until code sets it.
    ''' </summary>
    Private cancelEvents As Boolean
    ''' <summary>
    ''' Created by a field initializer, which Visual Basic runs before the rest of the constructor
    ''' body, so an instance already exists when InitializeComponent is called.
    ''' </summary>
    Private pFill As New CsFill
    ''' <summary>
    ''' At class level, Dim declares a Private field; this one starts as True, unlike the default
    ''' False of the other Boolean flag.
    ''' </summary>
    Dim pShowHideEntityOutline As Boolean = True
    Private pFormType As CsFillFormType
    ''' <summary>
    ''' These WPF objects are thread-affine (DispatcherObject), so they belong to the thread that
    ''' constructs the control and must only be used from that thread.
    ''' </summary>
    Private canvas As New System.Windows.Controls.Canvas
    Private drawingHost As New CsDrawingHost
    ''' <summary>
    ''' Three separate DrawingVisual instances are kept here; each is a distinct object and not a
    ''' copy of another.
    ''' </summary>
    Private dv As New System.Windows.Media.DrawingVisual
    Private fdv As New System.Windows.Media.DrawingVisual
    Private bdv As New System.Windows.Media.DrawingVisual
    Private tSize As Integer = 80
    ''' <summary>
    ''' Being WithEvents and created by an initializer, this object exists from construction, so
    ''' Handles clauses on its events are wired before the constructor body runs.
    ''' </summary>
    Private WithEvents imageSelection As New CsFillImageSelection

    ''' <summary>
    ''' The DefaultEvent attribute on the class names this event, so double-clicking the control in
    ''' the designer generates a FillChanged handler.
    ''' </summary>
    Public Event FillChanged As FillChangedEventHandler
    Public Event ApplyFill As ApplyFillEventHandler


    ''' <summary>
    ''' Field initializers have already run by the time this body executes, so InitializeComponent
    ''' can rely on pFill and the WPF objects being present.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
