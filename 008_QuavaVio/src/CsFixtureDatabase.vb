' Defines the designer-managed half of a Windows Forms dialog: control fields for manufacturer and
' category pickers, grids for lamps, fixture bases and fixture configurations, a symbol browser
' and action buttons, plus working state for the current fixture and lamp and several
' selection-suppression flags. The constructor builds the controls through InitializeComponent,
' and Dispose releases the designer's component container before handing off to the base form.
Imports System.Data.Common, System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CsFixtureDatabase
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls as Friend WithEvents lets handler methods elsewhere in the class
    ''' attach to them with Handles clauses, so renaming or retyping one of these fields breaks
    ''' those handlers.
    ''' </summary>
    Friend WithEvents sfPanelCategories As SF_Panel.SFPanel
    Friend WithEvents btnAddManufacturer As System.Windows.Forms.Button
    Friend WithEvents btnDeleteManufacturer As System.Windows.Forms.Button
    Friend WithEvents btnRenameManufacturer As System.Windows.Forms.Button
    Friend WithEvents cmbManufacturers As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnLampDatabase As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents sfPanelFixtures As SF_Panel.SFPanel
    Friend WithEvents btnAddCategory As System.Windows.Forms.Button
    Friend WithEvents btnDeleteCategory As System.Windows.Forms.Button
    Friend WithEvents cmbCategories As System.Windows.Forms.ComboBox
    Friend WithEvents btnRenameCategory As System.Windows.Forms.Button
    Friend WithEvents sfPanelLamps As SF_Panel.SFPanel
    Friend WithEvents btnAddLamp As System.Windows.Forms.Button
    Friend WithEvents btnDeleteLamp As System.Windows.Forms.Button
    Friend WithEvents btnAddBaseFixture As System.Windows.Forms.Button
    Friend WithEvents btnDeleteBaseFixture As System.Windows.Forms.Button
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents dgLamps As System.Windows.Forms.DataGridView
    Friend WithEvents dgFixtureBases As System.Windows.Forms.DataGridView
    Friend WithEvents sfPanelFixtureConfigurations As SF_Panel.SFPanel
    Friend WithEvents dgFixtures As System.Windows.Forms.DataGridView
    Friend WithEvents btnAddFixture As System.Windows.Forms.Button
    Friend WithEvents btnDeleteFixture As System.Windows.Forms.Button
    Friend WithEvents btnAddFixtureList As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents sfPanelSymbol As SF_Panel.SFPanel
    Friend WithEvents symbolBrowser As CsSymbolBrowser
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    ''' <summary>
    ''' These column fields keep typed references to individual DataGridView columns, so code can
    ''' refer to a column by field rather than by index or by name string.
    ''' </summary>
    Friend WithEvents PartNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Wattage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Voltage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FixtureConfigurationPartNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewCheckBoxColumn
    Friend WithEvents Lamp As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewImageColumn

    'lamp form

    Dim currFixture As CsFixture
    ''' <summary>
    ''' Both current-item fields are Nothing until assigned, so code reading them must allow for no
    ''' fixture or lamp having been chosen yet.
    ''' </summary>
    Dim currLamp As CsLamp

    'selection and form event variables
    Dim cancelEvents As Boolean
    ''' <summary>
    ''' Because these are Boolean fields, each flag starts as False, so no selection event is
    ''' suppressed until code explicitly sets one.
    ''' </summary>
    Dim cancelManufacturerSelection As Boolean
    Dim cancelCategorySelection As Boolean
    Dim cancelBaseSelection As Boolean
    Dim cancelConfigSelection As Boolean

    ''' <summary>
    ''' The bitmap field stays Nothing until something assigns it.
    ''' </summary>
    Dim downArrowBitmap As Bitmap

    ''' <summary>
    ''' InitializeComponent has to run first so that every WithEvents field refers to a live control
    ''' before any handler or later setup code touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally guarantees MyBase.Dispose still runs even if releasing the component
        ' container throws.
        Try
            ' When disposing is False, as on a finalizer call, managed components are left alone;
            ' AndAlso short-circuits, so a form whose container was never created skips the call
            ' instead of failing on Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
