' Declares the controls and private state of a partial Windows Forms form. The controls are a
' two-page tab control, panels and labels, a field list view, a fittings-type combo box, and text
' boxes for seven expense amounts with descriptions, labor, overhead, sales tax, profit, fees and
' city, state, zip and e-mail. Of these fields, only reportViewer gets an instance here, when the
' form object is constructed.
Imports WW.Cad.Base

Partial Public Class CsMaterialEstimateForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets any method with a Handles clause on them receive their
    ''' events, and assigning a new control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents SfPanel5 As SF_Panel.SFPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' ColumnHeader1 is declared beside lvFields but is not tied to the list view here.
    ''' </summary>
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvFields As System.Windows.Forms.ListView
    Friend WithEvents cmbFittingsType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Expense inputs come in seven pairs numbered 0 to 6, each txtExpenseN matching
    ''' txtExpenseDescriptionN, so code that loops over them by number must cover 0 through 6.
    ''' </summary>
    Friend WithEvents txtExpenseDescription6 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpense6 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpenseDescription5 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpense5 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpenseDescription4 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpense4 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpenseDescription3 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpense3 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpenseDescription2 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpense2 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpenseDescription1 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpense1 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpenseDescription0 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpense0 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These cost and rate inputs are plain TextBoxes, so their values arrive as text and must be
    ''' parsed by whatever reads them.
    ''' </summary>
    Friend WithEvents txtContractLabor As System.Windows.Forms.TextBox
    Friend WithEvents txtDirectLabor As System.Windows.Forms.TextBox
    Friend WithEvents txtFees As System.Windows.Forms.TextBox
    Friend WithEvents txtProfit As System.Windows.Forms.TextBox
    Friend WithEvents txtSalesTax As System.Windows.Forms.TextBox
    Friend WithEvents txtOverheadMaterials As System.Windows.Forms.TextBox
    Friend WithEvents txtOverheadLabor As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
#End Region

    ''' <summary>
    ''' A class-level Dim is a Private field, and it stays Nothing until some code assigns a
    ''' document.
    ''' </summary>
    Dim doc As CsDocument
    ''' <summary>
    ''' Starts as False, the Boolean default, when the form is created.
    ''' </summary>
    Dim cancelEvents As Boolean

    ''' <summary>
    ''' The New initializer runs as part of the form's construction, so reportViewer exists before
    ''' any later construction step uses it, and WithEvents lets its events be handled.
    ''' </summary>
    Private WithEvents reportViewer As New GalnoVik.ReportViewer

End Class
