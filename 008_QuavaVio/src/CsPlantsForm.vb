' Declares the fields of a Windows Forms dialog: a tab page with a tree view, text boxes, combo
' boxes, buttons, labels, panels and two symbol browsers. It also holds the form's own state: two
' plant references, one plant-size reference and a Boolean flag. Every control is declared
' WithEvents, so handler methods elsewhere in the partial class can bind to them with Handles
' clauses.
Partial Public Class CsPlantsForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind with Handles, and assigning a new control to one of these
    ''' fields moves that binding to the new control automatically.
    ''' </summary>
    Friend WithEvents tabMain As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents btnClose As Button
    Friend WithEvents Label48 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label27 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents cmbPlantSizes As ComboBox
    Friend WithEvents btnAddSize As Button
    Friend WithEvents btnDeleteSize As Button
    Friend WithEvents btnRenameSize As Button
    Friend WithEvents txtBotanicalName As TextBox
    Friend WithEvents txtCommonName As TextBox
    Friend WithEvents txtLabelText As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSpacing As TextBox
    Friend WithEvents Label59 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents sfPanelSymbol As SF_Panel.SFPanel
    Friend WithEvents Label54 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbSymbolType As ComboBox
    Friend WithEvents lblColor As Label
    Friend WithEvents txtRadius As TextBox
    Friend WithEvents cmbAreaType As ComboBox
    Friend WithEvents Panel4 As Panel
    Friend WithEvents sfPanelName As SF_Panel.SFPanel
    Friend WithEvents chkApplySize As CheckBox
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    ''' <summary>
    ''' CsSymbolBrowser is used as a control type, and its events can be handled through Handles in
    ''' the same way as the standard controls.
    ''' </summary>
    Friend WithEvents cmbSymbolExterior As CsSymbolBrowser
    Friend WithEvents sfPanelFill As SF_Panel.SFPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents txtSpacingArea As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents sfPanelArea As SF_Panel.SFPanel
    Friend WithEvents cmbSymbolInterior As CsSymbolBrowser
    Friend WithEvents Label9 As Label
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents tvMain As TreeView
    Friend WithEvents cmbCategory As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents cmbFilterType As ComboBox

    ''' <summary>
    ''' Both CsPlant fields start as Nothing until assigned, and because they are separate fields
    ''' the form can hold two plant objects at once.
    ''' </summary>
    Private currPlant As CsPlant
    Private copyPlant As CsPlant

    ''' <summary>
    ''' Starts as Nothing until a plant size is assigned.
    ''' </summary>
    Private copyPlantSize As CsPlantSize

    ''' <summary>
    ''' A Boolean field defaults to False, so this flag starts cleared when the form is created.
    ''' </summary>
    Private cancelEvents As Boolean
End Class
