''' <summary>
''' The material estimate dialog's controls: estimate markups, expenses and columns; project site,
''' contact and logo; report layout and output. Each check box and colour label carries in its
''' Tag the setting it stands for, and each project text box the project field.
''' </summary>
Partial Public Class CsMaterialEstimateForm

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnView = New System.Windows.Forms.Button()
        Me.btnViewMaterial = New System.Windows.Forms.Button()
        Me.btnPlantCare = New System.Windows.Forms.Button()
        Me.btnLanguageSettings = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOverheadMaterials = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtOverheadLabor = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSalesTax = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtProfit = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFees = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDirectLabor = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtContractLabor = New System.Windows.Forms.TextBox()
        Me.chkTaxDirectLabor = New System.Windows.Forms.CheckBox()
        Me.chkApplyDiscountRate = New System.Windows.Forms.CheckBox()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtExpenseDescription0 = New System.Windows.Forms.TextBox()
        Me.txtExpense0 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtExpenseDescription1 = New System.Windows.Forms.TextBox()
        Me.txtExpense1 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtExpenseDescription2 = New System.Windows.Forms.TextBox()
        Me.txtExpense2 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtExpenseDescription3 = New System.Windows.Forms.TextBox()
        Me.txtExpense3 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtExpenseDescription4 = New System.Windows.Forms.TextBox()
        Me.txtExpense4 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtExpenseDescription5 = New System.Windows.Forms.TextBox()
        Me.txtExpense5 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtExpenseDescription6 = New System.Windows.Forms.TextBox()
        Me.txtExpense6 = New System.Windows.Forms.TextBox()
        Me.SfPanel5 = New SF_Panel.SFPanel()
        Me.lvFields = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbFittingsType = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFittingsPercent = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.SfPanel11 = New SF_Panel.SFPanel()
        Me.panelShowOptions = New System.Windows.Forms.Panel()
        Me.chkShowIrrigation = New System.Windows.Forms.CheckBox()
        Me.chkShowLandscape = New System.Windows.Forms.CheckBox()
        Me.chkShowLighting = New System.Windows.Forms.CheckBox()
        Me.chkShowDrainage = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkShowPartNumberInMaterialList = New System.Windows.Forms.CheckBox()
        Me.chkListFillMaterialsByArea = New System.Windows.Forms.CheckBox()
        Me.chkShowPlantCareGeneralNotes = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbReportPlantNameType = New System.Windows.Forms.ComboBox()
        Me.SfPanel8 = New SF_Panel.SFPanel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtJobNumber = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtSiteName = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtSiteAddress = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtSiteCity = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtSiteState = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtSiteZip = New System.Windows.Forms.TextBox()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.SfPanel9 = New SF_Panel.SFPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtLogoPath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblLogoSize = New System.Windows.Forms.Label()
        Me.chkShowCompanyInformation = New System.Windows.Forms.CheckBox()
        Me.SfPanel6 = New SF_Panel.SFPanel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cmbReportFont = New System.Windows.Forms.ComboBox()
        Me.SfPanel7 = New SF_Panel.SFPanel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblTitleBackgroundColor = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblTitleTextColor = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblGroupBackgroundColor = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblGroupTextColor = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lblColumnBackgroundColor = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblColumnTextColor = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblItemTypeBackgroundColor = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblItemTypeTextColor = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.lblItemBackgroundColor = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.lblItemTextColor = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.lblItemAlternatingColor = New System.Windows.Forms.Label()
        Me.chkHighlightAlternatingItems = New System.Windows.Forms.CheckBox()
        Me.chkShowGrid = New System.Windows.Forms.CheckBox()
        Me.SfPanel10 = New SF_Panel.SFPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cmbReportFormat = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.cmbReportOutput = New System.Windows.Forms.ComboBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.cmbPaperUnits = New System.Windows.Forms.ComboBox()
        Me.btnPaper = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cmbPaperOrientation = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SfPanel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SfPanel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.SfPanel11.SuspendLayout()
        Me.panelShowOptions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SfPanel8.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.SfPanel9.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SfPanel6.SuspendLayout()
        Me.SfPanel7.SuspendLayout()
        Me.SfPanel10.SuspendLayout()
        Me.SuspendLayout()
        '
        'ixrorioHelp
        '
        '
        'ColorDialog
        '
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnView)
        Me.Panel3.Controls.Add(Me.btnViewMaterial)
        Me.Panel3.Controls.Add(Me.btnPlantCare)
        Me.Panel3.Controls.Add(Me.btnLanguageSettings)
        Me.Panel3.Controls.Add(Me.btnClose)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 596)
        Me.Panel3.Size = New System.Drawing.Size(980, 44)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.TabIndex = 3
        '
        'btnView
        '
        Me.btnView.Location = New System.Drawing.Point(8, 9)
        Me.btnView.Size = New System.Drawing.Size(130, 26)
        Me.btnView.Name = "btnView"
        Me.btnView.TabIndex = 4
        Me.btnView.Text = "View Estimate"
        '
        'btnViewMaterial
        '
        Me.btnViewMaterial.Location = New System.Drawing.Point(142, 9)
        Me.btnViewMaterial.Size = New System.Drawing.Size(130, 26)
        Me.btnViewMaterial.Name = "btnViewMaterial"
        Me.btnViewMaterial.TabIndex = 5
        Me.btnViewMaterial.Text = "View Takeoff"
        '
        'btnPlantCare
        '
        Me.btnPlantCare.Location = New System.Drawing.Point(276, 9)
        Me.btnPlantCare.Size = New System.Drawing.Size(130, 26)
        Me.btnPlantCare.Name = "btnPlantCare"
        Me.btnPlantCare.TabIndex = 6
        Me.btnPlantCare.Text = "View Plant Care"
        '
        'btnLanguageSettings
        '
        Me.btnLanguageSettings.Location = New System.Drawing.Point(410, 9)
        Me.btnLanguageSettings.Size = New System.Drawing.Size(130, 26)
        Me.btnLanguageSettings.Name = "btnLanguageSettings"
        Me.btnLanguageSettings.TabIndex = 7
        Me.btnLanguageSettings.Text = "Report Text..."
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(862, 9)
        Me.btnClose.Size = New System.Drawing.Size(110, 26)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SfPanel3)
        Me.TabPage1.Controls.Add(Me.SfPanel4)
        Me.TabPage1.Controls.Add(Me.SfPanel5)
        Me.TabPage1.Controls.Add(Me.SfPanel2)
        Me.TabPage1.Controls.Add(Me.SfPanel11)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.TabIndex = 9
        Me.TabPage1.Text = "Estimate"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SfPanel8)
        Me.TabPage2.Controls.Add(Me.SfPanel1)
        Me.TabPage2.Controls.Add(Me.SfPanel9)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.TabIndex = 10
        Me.TabPage2.Text = "Project"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SfPanel6)
        Me.TabPage3.Controls.Add(Me.SfPanel7)
        Me.TabPage3.Controls.Add(Me.SfPanel10)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.TabIndex = 11
        Me.TabPage3.Text = "Report Layout"
        '
        'SfPanel3
        '
        Me.SfPanel3.Controls.Add(Me.Panel4)
        Me.SfPanel3.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel3.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel3.IsFixed = True
        Me.SfPanel3.TitleText = "Markups and Labor"
        Me.SfPanel3.Location = New System.Drawing.Point(6, 6)
        Me.SfPanel3.Size = New System.Drawing.Size(310, 300)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.TabIndex = 12
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.txtOverheadMaterials)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.txtOverheadLabor)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.txtSalesTax)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.txtProfit)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.txtFees)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.txtDirectLabor)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.txtContractLabor)
        Me.Panel4.Controls.Add(Me.chkTaxDirectLabor)
        Me.Panel4.Controls.Add(Me.chkApplyDiscountRate)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Name = "Panel4"
        Me.Panel4.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Size = New System.Drawing.Size(190, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Overhead for Materials (%):"
        '
        'txtOverheadMaterials
        '
        Me.txtOverheadMaterials.Tag = "OverheadMaterials"
        Me.txtOverheadMaterials.Location = New System.Drawing.Point(200, 4)
        Me.txtOverheadMaterials.Size = New System.Drawing.Size(90, 21)
        Me.txtOverheadMaterials.Name = "txtOverheadMaterials"
        Me.txtOverheadMaterials.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 34)
        Me.Label3.Size = New System.Drawing.Size(190, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Overhead for Labor (%):"
        '
        'txtOverheadLabor
        '
        Me.txtOverheadLabor.Tag = "OverheadLabor"
        Me.txtOverheadLabor.Location = New System.Drawing.Point(200, 32)
        Me.txtOverheadLabor.Size = New System.Drawing.Size(90, 21)
        Me.txtOverheadLabor.Name = "txtOverheadLabor"
        Me.txtOverheadLabor.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 62)
        Me.Label4.Size = New System.Drawing.Size(190, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Sales Tax (%):"
        '
        'txtSalesTax
        '
        Me.txtSalesTax.Tag = "SalesTax"
        Me.txtSalesTax.Location = New System.Drawing.Point(200, 60)
        Me.txtSalesTax.Size = New System.Drawing.Size(90, 21)
        Me.txtSalesTax.Name = "txtSalesTax"
        Me.txtSalesTax.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 90)
        Me.Label5.Size = New System.Drawing.Size(190, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Profit (%):"
        '
        'txtProfit
        '
        Me.txtProfit.Tag = "Profit"
        Me.txtProfit.Location = New System.Drawing.Point(200, 88)
        Me.txtProfit.Size = New System.Drawing.Size(90, 21)
        Me.txtProfit.Name = "txtProfit"
        Me.txtProfit.TabIndex = 21
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 118)
        Me.Label6.Size = New System.Drawing.Size(190, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Fees / Permits:"
        '
        'txtFees
        '
        Me.txtFees.Tag = "Fees"
        Me.txtFees.Location = New System.Drawing.Point(200, 116)
        Me.txtFees.Size = New System.Drawing.Size(90, 21)
        Me.txtFees.Name = "txtFees"
        Me.txtFees.TabIndex = 23
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 146)
        Me.Label7.Size = New System.Drawing.Size(190, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Direct Labor:"
        '
        'txtDirectLabor
        '
        Me.txtDirectLabor.Tag = "DirectLabor"
        Me.txtDirectLabor.Location = New System.Drawing.Point(200, 144)
        Me.txtDirectLabor.Size = New System.Drawing.Size(90, 21)
        Me.txtDirectLabor.Name = "txtDirectLabor"
        Me.txtDirectLabor.TabIndex = 25
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 174)
        Me.Label9.Size = New System.Drawing.Size(190, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Contract Labor:"
        '
        'txtContractLabor
        '
        Me.txtContractLabor.Tag = "ContractLabor"
        Me.txtContractLabor.Location = New System.Drawing.Point(200, 172)
        Me.txtContractLabor.Size = New System.Drawing.Size(90, 21)
        Me.txtContractLabor.Name = "txtContractLabor"
        Me.txtContractLabor.TabIndex = 27
        '
        'chkTaxDirectLabor
        '
        Me.chkTaxDirectLabor.Tag = "MeTaxDirectLabor"
        Me.chkTaxDirectLabor.Location = New System.Drawing.Point(8, 206)
        Me.chkTaxDirectLabor.Size = New System.Drawing.Size(280, 21)
        Me.chkTaxDirectLabor.Name = "chkTaxDirectLabor"
        Me.chkTaxDirectLabor.TabIndex = 28
        Me.chkTaxDirectLabor.Text = "Tax direct labor"
        '
        'chkApplyDiscountRate
        '
        Me.chkApplyDiscountRate.Tag = "MeApplyDiscountRate"
        Me.chkApplyDiscountRate.Location = New System.Drawing.Point(8, 232)
        Me.chkApplyDiscountRate.Size = New System.Drawing.Size(280, 21)
        Me.chkApplyDiscountRate.Name = "chkApplyDiscountRate"
        Me.chkApplyDiscountRate.TabIndex = 29
        Me.chkApplyDiscountRate.Text = "Apply discount rates"
        '
        'SfPanel4
        '
        Me.SfPanel4.Controls.Add(Me.Panel5)
        Me.SfPanel4.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel4.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel4.IsFixed = True
        Me.SfPanel4.TitleText = "Custom Expenses"
        Me.SfPanel4.Location = New System.Drawing.Point(322, 6)
        Me.SfPanel4.Size = New System.Drawing.Size(330, 300)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.TabIndex = 30
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label15)
        Me.Panel5.Controls.Add(Me.txtExpenseDescription0)
        Me.Panel5.Controls.Add(Me.txtExpense0)
        Me.Panel5.Controls.Add(Me.Label16)
        Me.Panel5.Controls.Add(Me.txtExpenseDescription1)
        Me.Panel5.Controls.Add(Me.txtExpense1)
        Me.Panel5.Controls.Add(Me.Label17)
        Me.Panel5.Controls.Add(Me.txtExpenseDescription2)
        Me.Panel5.Controls.Add(Me.txtExpense2)
        Me.Panel5.Controls.Add(Me.Label18)
        Me.Panel5.Controls.Add(Me.txtExpenseDescription3)
        Me.Panel5.Controls.Add(Me.txtExpense3)
        Me.Panel5.Controls.Add(Me.Label19)
        Me.Panel5.Controls.Add(Me.txtExpenseDescription4)
        Me.Panel5.Controls.Add(Me.txtExpense4)
        Me.Panel5.Controls.Add(Me.Label20)
        Me.Panel5.Controls.Add(Me.txtExpenseDescription5)
        Me.Panel5.Controls.Add(Me.txtExpense5)
        Me.Panel5.Controls.Add(Me.Label21)
        Me.Panel5.Controls.Add(Me.txtExpenseDescription6)
        Me.Panel5.Controls.Add(Me.txtExpense6)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Name = "Panel5"
        Me.Panel5.TabIndex = 31
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 6)
        Me.Label15.Size = New System.Drawing.Size(22, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "1."
        '
        'txtExpenseDescription0
        '
        Me.txtExpenseDescription0.Tag = "0"
        Me.txtExpenseDescription0.Location = New System.Drawing.Point(30, 4)
        Me.txtExpenseDescription0.Size = New System.Drawing.Size(200, 21)
        Me.txtExpenseDescription0.Name = "txtExpenseDescription0"
        Me.txtExpenseDescription0.TabIndex = 33
        '
        'txtExpense0
        '
        Me.txtExpense0.Tag = "0"
        Me.txtExpense0.Location = New System.Drawing.Point(236, 4)
        Me.txtExpense0.Size = New System.Drawing.Size(80, 21)
        Me.txtExpense0.Name = "txtExpense0"
        Me.txtExpense0.TabIndex = 34
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 36)
        Me.Label16.Size = New System.Drawing.Size(22, 21)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "2."
        '
        'txtExpenseDescription1
        '
        Me.txtExpenseDescription1.Tag = "1"
        Me.txtExpenseDescription1.Location = New System.Drawing.Point(30, 34)
        Me.txtExpenseDescription1.Size = New System.Drawing.Size(200, 21)
        Me.txtExpenseDescription1.Name = "txtExpenseDescription1"
        Me.txtExpenseDescription1.TabIndex = 36
        '
        'txtExpense1
        '
        Me.txtExpense1.Tag = "1"
        Me.txtExpense1.Location = New System.Drawing.Point(236, 34)
        Me.txtExpense1.Size = New System.Drawing.Size(80, 21)
        Me.txtExpense1.Name = "txtExpense1"
        Me.txtExpense1.TabIndex = 37
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 66)
        Me.Label17.Size = New System.Drawing.Size(22, 21)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "3."
        '
        'txtExpenseDescription2
        '
        Me.txtExpenseDescription2.Tag = "2"
        Me.txtExpenseDescription2.Location = New System.Drawing.Point(30, 64)
        Me.txtExpenseDescription2.Size = New System.Drawing.Size(200, 21)
        Me.txtExpenseDescription2.Name = "txtExpenseDescription2"
        Me.txtExpenseDescription2.TabIndex = 39
        '
        'txtExpense2
        '
        Me.txtExpense2.Tag = "2"
        Me.txtExpense2.Location = New System.Drawing.Point(236, 64)
        Me.txtExpense2.Size = New System.Drawing.Size(80, 21)
        Me.txtExpense2.Name = "txtExpense2"
        Me.txtExpense2.TabIndex = 40
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 96)
        Me.Label18.Size = New System.Drawing.Size(22, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "4."
        '
        'txtExpenseDescription3
        '
        Me.txtExpenseDescription3.Tag = "3"
        Me.txtExpenseDescription3.Location = New System.Drawing.Point(30, 94)
        Me.txtExpenseDescription3.Size = New System.Drawing.Size(200, 21)
        Me.txtExpenseDescription3.Name = "txtExpenseDescription3"
        Me.txtExpenseDescription3.TabIndex = 42
        '
        'txtExpense3
        '
        Me.txtExpense3.Tag = "3"
        Me.txtExpense3.Location = New System.Drawing.Point(236, 94)
        Me.txtExpense3.Size = New System.Drawing.Size(80, 21)
        Me.txtExpense3.Name = "txtExpense3"
        Me.txtExpense3.TabIndex = 43
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 126)
        Me.Label19.Size = New System.Drawing.Size(22, 21)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 44
        Me.Label19.Text = "5."
        '
        'txtExpenseDescription4
        '
        Me.txtExpenseDescription4.Tag = "4"
        Me.txtExpenseDescription4.Location = New System.Drawing.Point(30, 124)
        Me.txtExpenseDescription4.Size = New System.Drawing.Size(200, 21)
        Me.txtExpenseDescription4.Name = "txtExpenseDescription4"
        Me.txtExpenseDescription4.TabIndex = 45
        '
        'txtExpense4
        '
        Me.txtExpense4.Tag = "4"
        Me.txtExpense4.Location = New System.Drawing.Point(236, 124)
        Me.txtExpense4.Size = New System.Drawing.Size(80, 21)
        Me.txtExpense4.Name = "txtExpense4"
        Me.txtExpense4.TabIndex = 46
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 156)
        Me.Label20.Size = New System.Drawing.Size(22, 21)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 47
        Me.Label20.Text = "6."
        '
        'txtExpenseDescription5
        '
        Me.txtExpenseDescription5.Tag = "5"
        Me.txtExpenseDescription5.Location = New System.Drawing.Point(30, 154)
        Me.txtExpenseDescription5.Size = New System.Drawing.Size(200, 21)
        Me.txtExpenseDescription5.Name = "txtExpenseDescription5"
        Me.txtExpenseDescription5.TabIndex = 48
        '
        'txtExpense5
        '
        Me.txtExpense5.Tag = "5"
        Me.txtExpense5.Location = New System.Drawing.Point(236, 154)
        Me.txtExpense5.Size = New System.Drawing.Size(80, 21)
        Me.txtExpense5.Name = "txtExpense5"
        Me.txtExpense5.TabIndex = 49
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 186)
        Me.Label21.Size = New System.Drawing.Size(22, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.TabIndex = 50
        Me.Label21.Text = "7."
        '
        'txtExpenseDescription6
        '
        Me.txtExpenseDescription6.Tag = "6"
        Me.txtExpenseDescription6.Location = New System.Drawing.Point(30, 184)
        Me.txtExpenseDescription6.Size = New System.Drawing.Size(200, 21)
        Me.txtExpenseDescription6.Name = "txtExpenseDescription6"
        Me.txtExpenseDescription6.TabIndex = 51
        '
        'txtExpense6
        '
        Me.txtExpense6.Tag = "6"
        Me.txtExpense6.Location = New System.Drawing.Point(236, 184)
        Me.txtExpense6.Size = New System.Drawing.Size(80, 21)
        Me.txtExpense6.Name = "txtExpense6"
        Me.txtExpense6.TabIndex = 52
        '
        'SfPanel5
        '
        Me.SfPanel5.Controls.Add(Me.lvFields)
        Me.SfPanel5.Controls.Add(Me.Panel6)
        Me.SfPanel5.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel5.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel5.IsFixed = True
        Me.SfPanel5.TitleText = "Estimate Columns"
        Me.SfPanel5.Location = New System.Drawing.Point(658, 6)
        Me.SfPanel5.Size = New System.Drawing.Size(300, 300)
        Me.SfPanel5.Name = "SfPanel5"
        Me.SfPanel5.TabIndex = 53
        '
        'lvFields
        '
        Me.lvFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvFields.CheckBoxes = True
        Me.lvFields.FullRowSelect = True
        Me.lvFields.HideSelection = False
        Me.lvFields.MultiSelect = False
        Me.lvFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvFields.View = System.Windows.Forms.View.Details
        Me.lvFields.Location = New System.Drawing.Point(8, 32)
        Me.lvFields.Size = New System.Drawing.Size(220, 260)
        Me.lvFields.Name = "lvFields"
        Me.lvFields.TabIndex = 54
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Column"
        Me.ColumnHeader1.Width = 200
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.btnMoveUp)
        Me.Panel6.Controls.Add(Me.btnMoveDown)
        Me.Panel6.Location = New System.Drawing.Point(234, 32)
        Me.Panel6.Size = New System.Drawing.Size(60, 60)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.TabIndex = 56
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Location = New System.Drawing.Point(0, 0)
        Me.btnMoveUp.Size = New System.Drawing.Size(60, 26)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.TabIndex = 57
        Me.btnMoveUp.Text = "Up"
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Location = New System.Drawing.Point(0, 30)
        Me.btnMoveDown.Size = New System.Drawing.Size(60, 26)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.TabIndex = 58
        Me.btnMoveDown.Text = "Down"
        '
        'SfPanel2
        '
        Me.SfPanel2.Controls.Add(Me.Label8)
        Me.SfPanel2.Controls.Add(Me.cmbFittingsType)
        Me.SfPanel2.Controls.Add(Me.Label13)
        Me.SfPanel2.Controls.Add(Me.txtFittingsPercent)
        Me.SfPanel2.Controls.Add(Me.Label14)
        Me.SfPanel2.Controls.Add(Me.Label22)
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.TitleText = "Irrigation Fittings"
        Me.SfPanel2.Location = New System.Drawing.Point(6, 312)
        Me.SfPanel2.Size = New System.Drawing.Size(310, 120)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.TabIndex = 59
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 32)
        Me.Label8.Size = New System.Drawing.Size(100, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Fittings:"
        '
        'cmbFittingsType
        '
        Me.cmbFittingsType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFittingsType.Items.AddRange(New Object() {"Not Listed", "Percent of Pipe"})
        Me.cmbFittingsType.Location = New System.Drawing.Point(110, 30)
        Me.cmbFittingsType.Size = New System.Drawing.Size(180, 21)
        Me.cmbFittingsType.Name = "cmbFittingsType"
        Me.cmbFittingsType.TabIndex = 61
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 60)
        Me.Label13.Size = New System.Drawing.Size(100, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 62
        Me.Label13.Text = "Percent:"
        '
        'txtFittingsPercent
        '
        Me.txtFittingsPercent.Location = New System.Drawing.Point(110, 58)
        Me.txtFittingsPercent.Size = New System.Drawing.Size(60, 21)
        Me.txtFittingsPercent.Name = "txtFittingsPercent"
        Me.txtFittingsPercent.TabIndex = 63
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(174, 60)
        Me.Label14.Size = New System.Drawing.Size(30, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 64
        Me.Label14.Text = "%"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 88)
        Me.Label22.Size = New System.Drawing.Size(290, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 65
        Me.Label22.Text = "A percent of the pipe cost, listed as one line."
        '
        'SfPanel11
        '
        Me.SfPanel11.Controls.Add(Me.panelShowOptions)
        Me.SfPanel11.Controls.Add(Me.Panel1)
        Me.SfPanel11.Controls.Add(Me.Label12)
        Me.SfPanel11.Controls.Add(Me.cmbReportPlantNameType)
        Me.SfPanel11.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel11.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel11.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel11.IsFixed = True
        Me.SfPanel11.TitleText = "Material List"
        Me.SfPanel11.Location = New System.Drawing.Point(322, 312)
        Me.SfPanel11.Size = New System.Drawing.Size(636, 150)
        Me.SfPanel11.Name = "SfPanel11"
        Me.SfPanel11.TabIndex = 66
        '
        'panelShowOptions
        '
        Me.panelShowOptions.Controls.Add(Me.chkShowIrrigation)
        Me.panelShowOptions.Controls.Add(Me.chkShowLandscape)
        Me.panelShowOptions.Controls.Add(Me.chkShowLighting)
        Me.panelShowOptions.Controls.Add(Me.chkShowDrainage)
        Me.panelShowOptions.Location = New System.Drawing.Point(8, 30)
        Me.panelShowOptions.Size = New System.Drawing.Size(300, 56)
        Me.panelShowOptions.Name = "panelShowOptions"
        Me.panelShowOptions.TabIndex = 67
        '
        'chkShowIrrigation
        '
        Me.chkShowIrrigation.Tag = "MeShowIrrigation"
        Me.chkShowIrrigation.Location = New System.Drawing.Point(0, 0)
        Me.chkShowIrrigation.Size = New System.Drawing.Size(140, 21)
        Me.chkShowIrrigation.Name = "chkShowIrrigation"
        Me.chkShowIrrigation.TabIndex = 68
        Me.chkShowIrrigation.Text = "Irrigation"
        '
        'chkShowLandscape
        '
        Me.chkShowLandscape.Tag = "MeShowLandscape"
        Me.chkShowLandscape.Location = New System.Drawing.Point(150, 0)
        Me.chkShowLandscape.Size = New System.Drawing.Size(140, 21)
        Me.chkShowLandscape.Name = "chkShowLandscape"
        Me.chkShowLandscape.TabIndex = 69
        Me.chkShowLandscape.Text = "Landscape"
        '
        'chkShowLighting
        '
        Me.chkShowLighting.Tag = "MeShowLighting"
        Me.chkShowLighting.Location = New System.Drawing.Point(0, 26)
        Me.chkShowLighting.Size = New System.Drawing.Size(140, 21)
        Me.chkShowLighting.Name = "chkShowLighting"
        Me.chkShowLighting.TabIndex = 70
        Me.chkShowLighting.Text = "Lighting"
        '
        'chkShowDrainage
        '
        Me.chkShowDrainage.Tag = "MeShowDrainage"
        Me.chkShowDrainage.Location = New System.Drawing.Point(150, 26)
        Me.chkShowDrainage.Size = New System.Drawing.Size(140, 21)
        Me.chkShowDrainage.Name = "chkShowDrainage"
        Me.chkShowDrainage.TabIndex = 71
        Me.chkShowDrainage.Text = "Drainage"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkShowPartNumberInMaterialList)
        Me.Panel1.Controls.Add(Me.chkListFillMaterialsByArea)
        Me.Panel1.Controls.Add(Me.chkShowPlantCareGeneralNotes)
        Me.Panel1.Location = New System.Drawing.Point(320, 30)
        Me.Panel1.Size = New System.Drawing.Size(310, 84)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 72
        '
        'chkShowPartNumberInMaterialList
        '
        Me.chkShowPartNumberInMaterialList.Tag = "MeShowPartNumberInMaterialList"
        Me.chkShowPartNumberInMaterialList.Location = New System.Drawing.Point(0, 0)
        Me.chkShowPartNumberInMaterialList.Size = New System.Drawing.Size(300, 21)
        Me.chkShowPartNumberInMaterialList.Name = "chkShowPartNumberInMaterialList"
        Me.chkShowPartNumberInMaterialList.TabIndex = 73
        Me.chkShowPartNumberInMaterialList.Text = "Show part numbers in the material list"
        '
        'chkListFillMaterialsByArea
        '
        Me.chkListFillMaterialsByArea.Tag = "MeFillMaterialsByArea"
        Me.chkListFillMaterialsByArea.Location = New System.Drawing.Point(0, 26)
        Me.chkListFillMaterialsByArea.Size = New System.Drawing.Size(300, 21)
        Me.chkListFillMaterialsByArea.Name = "chkListFillMaterialsByArea"
        Me.chkListFillMaterialsByArea.TabIndex = 74
        Me.chkListFillMaterialsByArea.Text = "List fill materials by area"
        '
        'chkShowPlantCareGeneralNotes
        '
        Me.chkShowPlantCareGeneralNotes.Tag = "MeShowPlantCareGeneralNotes"
        Me.chkShowPlantCareGeneralNotes.Location = New System.Drawing.Point(0, 52)
        Me.chkShowPlantCareGeneralNotes.Size = New System.Drawing.Size(300, 21)
        Me.chkShowPlantCareGeneralNotes.Name = "chkShowPlantCareGeneralNotes"
        Me.chkShowPlantCareGeneralNotes.TabIndex = 75
        Me.chkShowPlantCareGeneralNotes.Text = "Show general notes in the plant care report"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 96)
        Me.Label12.Size = New System.Drawing.Size(100, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 76
        Me.Label12.Text = "Plant names:"
        '
        'cmbReportPlantNameType
        '
        Me.cmbReportPlantNameType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportPlantNameType.Items.AddRange(New Object() {"Common", "Botanical", "Common (Botanical)", "Botanical (Common)"})
        Me.cmbReportPlantNameType.Location = New System.Drawing.Point(110, 94)
        Me.cmbReportPlantNameType.Size = New System.Drawing.Size(190, 21)
        Me.cmbReportPlantNameType.Name = "cmbReportPlantNameType"
        Me.cmbReportPlantNameType.TabIndex = 77
        '
        'SfPanel8
        '
        Me.SfPanel8.Controls.Add(Me.Panel8)
        Me.SfPanel8.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel8.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel8.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel8.IsFixed = True
        Me.SfPanel8.TitleText = "Site"
        Me.SfPanel8.Location = New System.Drawing.Point(6, 6)
        Me.SfPanel8.Size = New System.Drawing.Size(460, 210)
        Me.SfPanel8.Name = "SfPanel8"
        Me.SfPanel8.TabIndex = 78
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label42)
        Me.Panel8.Controls.Add(Me.txtJobNumber)
        Me.Panel8.Controls.Add(Me.Label41)
        Me.Panel8.Controls.Add(Me.txtSiteName)
        Me.Panel8.Controls.Add(Me.Label40)
        Me.Panel8.Controls.Add(Me.txtSiteAddress)
        Me.Panel8.Controls.Add(Me.Label39)
        Me.Panel8.Controls.Add(Me.txtSiteCity)
        Me.Panel8.Controls.Add(Me.Label38)
        Me.Panel8.Controls.Add(Me.txtSiteState)
        Me.Panel8.Controls.Add(Me.Label35)
        Me.Panel8.Controls.Add(Me.txtSiteZip)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Name = "Panel8"
        Me.Panel8.TabIndex = 79
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(8, 6)
        Me.Label42.Size = New System.Drawing.Size(100, 21)
        Me.Label42.Name = "Label42"
        Me.Label42.TabIndex = 80
        Me.Label42.Text = "Job Number:"
        '
        'txtJobNumber
        '
        Me.txtJobNumber.Tag = "JobNumber"
        Me.txtJobNumber.Location = New System.Drawing.Point(110, 4)
        Me.txtJobNumber.Size = New System.Drawing.Size(330, 21)
        Me.txtJobNumber.Name = "txtJobNumber"
        Me.txtJobNumber.TabIndex = 81
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 34)
        Me.Label41.Size = New System.Drawing.Size(100, 21)
        Me.Label41.Name = "Label41"
        Me.Label41.TabIndex = 82
        Me.Label41.Text = "Site Name:"
        '
        'txtSiteName
        '
        Me.txtSiteName.Tag = "SiteName"
        Me.txtSiteName.Location = New System.Drawing.Point(110, 32)
        Me.txtSiteName.Size = New System.Drawing.Size(330, 21)
        Me.txtSiteName.Name = "txtSiteName"
        Me.txtSiteName.TabIndex = 83
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(8, 62)
        Me.Label40.Size = New System.Drawing.Size(100, 21)
        Me.Label40.Name = "Label40"
        Me.Label40.TabIndex = 84
        Me.Label40.Text = "Address:"
        '
        'txtSiteAddress
        '
        Me.txtSiteAddress.Tag = "SiteAddress"
        Me.txtSiteAddress.Location = New System.Drawing.Point(110, 60)
        Me.txtSiteAddress.Size = New System.Drawing.Size(330, 21)
        Me.txtSiteAddress.Name = "txtSiteAddress"
        Me.txtSiteAddress.TabIndex = 85
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 90)
        Me.Label39.Size = New System.Drawing.Size(100, 21)
        Me.Label39.Name = "Label39"
        Me.Label39.TabIndex = 86
        Me.Label39.Text = "City:"
        '
        'txtSiteCity
        '
        Me.txtSiteCity.Tag = "SiteCity"
        Me.txtSiteCity.Location = New System.Drawing.Point(110, 88)
        Me.txtSiteCity.Size = New System.Drawing.Size(330, 21)
        Me.txtSiteCity.Name = "txtSiteCity"
        Me.txtSiteCity.TabIndex = 87
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 118)
        Me.Label38.Size = New System.Drawing.Size(100, 21)
        Me.Label38.Name = "Label38"
        Me.Label38.TabIndex = 88
        Me.Label38.Text = "State:"
        '
        'txtSiteState
        '
        Me.txtSiteState.Tag = "SiteState"
        Me.txtSiteState.Location = New System.Drawing.Point(110, 116)
        Me.txtSiteState.Size = New System.Drawing.Size(330, 21)
        Me.txtSiteState.Name = "txtSiteState"
        Me.txtSiteState.TabIndex = 89
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(8, 146)
        Me.Label35.Size = New System.Drawing.Size(100, 21)
        Me.Label35.Name = "Label35"
        Me.Label35.TabIndex = 90
        Me.Label35.Text = "Zip:"
        '
        'txtSiteZip
        '
        Me.txtSiteZip.Tag = "SiteZip"
        Me.txtSiteZip.Location = New System.Drawing.Point(110, 144)
        Me.txtSiteZip.Size = New System.Drawing.Size(330, 21)
        Me.txtSiteZip.Name = "txtSiteZip"
        Me.txtSiteZip.TabIndex = 91
        '
        'SfPanel1
        '
        Me.SfPanel1.Controls.Add(Me.Panel9)
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.TitleText = "Contact"
        Me.SfPanel1.Location = New System.Drawing.Point(472, 6)
        Me.SfPanel1.Size = New System.Drawing.Size(460, 236)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.TabIndex = 92
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label25)
        Me.Panel9.Controls.Add(Me.txtName)
        Me.Panel9.Controls.Add(Me.Label31)
        Me.Panel9.Controls.Add(Me.txtAddress)
        Me.Panel9.Controls.Add(Me.Label34)
        Me.Panel9.Controls.Add(Me.txtCity)
        Me.Panel9.Controls.Add(Me.Label37)
        Me.Panel9.Controls.Add(Me.txtState)
        Me.Panel9.Controls.Add(Me.Label47)
        Me.Panel9.Controls.Add(Me.txtZip)
        Me.Panel9.Controls.Add(Me.Label55)
        Me.Panel9.Controls.Add(Me.txtPhone)
        Me.Panel9.Controls.Add(Me.Label11)
        Me.Panel9.Controls.Add(Me.txtEmail)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Name = "Panel9"
        Me.Panel9.TabIndex = 93
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 6)
        Me.Label25.Size = New System.Drawing.Size(100, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.TabIndex = 94
        Me.Label25.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Tag = "ContactName"
        Me.txtName.Location = New System.Drawing.Point(110, 4)
        Me.txtName.Size = New System.Drawing.Size(330, 21)
        Me.txtName.Name = "txtName"
        Me.txtName.TabIndex = 95
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 34)
        Me.Label31.Size = New System.Drawing.Size(100, 21)
        Me.Label31.Name = "Label31"
        Me.Label31.TabIndex = 96
        Me.Label31.Text = "Address:"
        '
        'txtAddress
        '
        Me.txtAddress.Tag = "ContactAddress"
        Me.txtAddress.Location = New System.Drawing.Point(110, 32)
        Me.txtAddress.Size = New System.Drawing.Size(330, 21)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.TabIndex = 97
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 62)
        Me.Label34.Size = New System.Drawing.Size(100, 21)
        Me.Label34.Name = "Label34"
        Me.Label34.TabIndex = 98
        Me.Label34.Text = "City:"
        '
        'txtCity
        '
        Me.txtCity.Tag = "ContactCity"
        Me.txtCity.Location = New System.Drawing.Point(110, 60)
        Me.txtCity.Size = New System.Drawing.Size(330, 21)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.TabIndex = 99
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 90)
        Me.Label37.Size = New System.Drawing.Size(100, 21)
        Me.Label37.Name = "Label37"
        Me.Label37.TabIndex = 100
        Me.Label37.Text = "State:"
        '
        'txtState
        '
        Me.txtState.Tag = "ContactState"
        Me.txtState.Location = New System.Drawing.Point(110, 88)
        Me.txtState.Size = New System.Drawing.Size(330, 21)
        Me.txtState.Name = "txtState"
        Me.txtState.TabIndex = 101
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(8, 118)
        Me.Label47.Size = New System.Drawing.Size(100, 21)
        Me.Label47.Name = "Label47"
        Me.Label47.TabIndex = 102
        Me.Label47.Text = "Zip:"
        '
        'txtZip
        '
        Me.txtZip.Tag = "ContactZip"
        Me.txtZip.Location = New System.Drawing.Point(110, 116)
        Me.txtZip.Size = New System.Drawing.Size(330, 21)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.TabIndex = 103
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(8, 146)
        Me.Label55.Size = New System.Drawing.Size(100, 21)
        Me.Label55.Name = "Label55"
        Me.Label55.TabIndex = 104
        Me.Label55.Text = "Phone:"
        '
        'txtPhone
        '
        Me.txtPhone.Tag = "ContactPhone"
        Me.txtPhone.Location = New System.Drawing.Point(110, 144)
        Me.txtPhone.Size = New System.Drawing.Size(330, 21)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.TabIndex = 105
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 174)
        Me.Label11.Size = New System.Drawing.Size(100, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 106
        Me.Label11.Text = "Email:"
        '
        'txtEmail
        '
        Me.txtEmail.Tag = "ContactEmail"
        Me.txtEmail.Location = New System.Drawing.Point(110, 172)
        Me.txtEmail.Size = New System.Drawing.Size(330, 21)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.TabIndex = 107
        '
        'SfPanel9
        '
        Me.SfPanel9.Controls.Add(Me.Label10)
        Me.SfPanel9.Controls.Add(Me.txtLogoPath)
        Me.SfPanel9.Controls.Add(Me.btnBrowse)
        Me.SfPanel9.Controls.Add(Me.picLogo)
        Me.SfPanel9.Controls.Add(Me.Label26)
        Me.SfPanel9.Controls.Add(Me.lblLogoSize)
        Me.SfPanel9.Controls.Add(Me.chkShowCompanyInformation)
        Me.SfPanel9.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel9.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel9.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel9.IsFixed = True
        Me.SfPanel9.TitleText = "Company Logo"
        Me.SfPanel9.Location = New System.Drawing.Point(6, 222)
        Me.SfPanel9.Size = New System.Drawing.Size(460, 230)
        Me.SfPanel9.Name = "SfPanel9"
        Me.SfPanel9.TabIndex = 108
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 32)
        Me.Label10.Size = New System.Drawing.Size(70, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 109
        Me.Label10.Text = "Logo file:"
        '
        'txtLogoPath
        '
        Me.txtLogoPath.Location = New System.Drawing.Point(80, 30)
        Me.txtLogoPath.Size = New System.Drawing.Size(290, 21)
        Me.txtLogoPath.Name = "txtLogoPath"
        Me.txtLogoPath.TabIndex = 110
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(376, 28)
        Me.btnBrowse.Size = New System.Drawing.Size(76, 24)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.TabIndex = 111
        Me.btnBrowse.Text = "Browse..."
        '
        'picLogo
        '
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogo.Location = New System.Drawing.Point(80, 58)
        Me.picLogo.Size = New System.Drawing.Size(200, 120)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.TabIndex = 112
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(290, 60)
        Me.Label26.Size = New System.Drawing.Size(40, 21)
        Me.Label26.Name = "Label26"
        Me.Label26.TabIndex = 113
        Me.Label26.Text = "Size:"
        '
        'lblLogoSize
        '
        Me.lblLogoSize.Location = New System.Drawing.Point(330, 60)
        Me.lblLogoSize.Size = New System.Drawing.Size(120, 21)
        Me.lblLogoSize.Name = "lblLogoSize"
        Me.lblLogoSize.TabIndex = 114
        Me.lblLogoSize.Text = ""
        '
        'chkShowCompanyInformation
        '
        Me.chkShowCompanyInformation.Tag = "MeShowCompanyInformation"
        Me.chkShowCompanyInformation.Location = New System.Drawing.Point(8, 190)
        Me.chkShowCompanyInformation.Size = New System.Drawing.Size(440, 21)
        Me.chkShowCompanyInformation.Name = "chkShowCompanyInformation"
        Me.chkShowCompanyInformation.TabIndex = 115
        Me.chkShowCompanyInformation.Text = "Show company information on reports"
        '
        'SfPanel6
        '
        Me.SfPanel6.Controls.Add(Me.Label23)
        Me.SfPanel6.Controls.Add(Me.cmbReportFont)
        Me.SfPanel6.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel6.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel6.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel6.IsFixed = True
        Me.SfPanel6.TitleText = "Font"
        Me.SfPanel6.Location = New System.Drawing.Point(6, 6)
        Me.SfPanel6.Size = New System.Drawing.Size(300, 70)
        Me.SfPanel6.Name = "SfPanel6"
        Me.SfPanel6.TabIndex = 116
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 32)
        Me.Label23.Size = New System.Drawing.Size(50, 21)
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 117
        Me.Label23.Text = "Font:"
        '
        'cmbReportFont
        '
        Me.cmbReportFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportFont.Location = New System.Drawing.Point(60, 30)
        Me.cmbReportFont.Size = New System.Drawing.Size(230, 21)
        Me.cmbReportFont.Name = "cmbReportFont"
        Me.cmbReportFont.TabIndex = 118
        '
        'SfPanel7
        '
        Me.SfPanel7.Controls.Add(Me.Label36)
        Me.SfPanel7.Controls.Add(Me.lblTitleBackgroundColor)
        Me.SfPanel7.Controls.Add(Me.Label32)
        Me.SfPanel7.Controls.Add(Me.lblTitleTextColor)
        Me.SfPanel7.Controls.Add(Me.Label24)
        Me.SfPanel7.Controls.Add(Me.lblGroupBackgroundColor)
        Me.SfPanel7.Controls.Add(Me.Label27)
        Me.SfPanel7.Controls.Add(Me.lblGroupTextColor)
        Me.SfPanel7.Controls.Add(Me.Label33)
        Me.SfPanel7.Controls.Add(Me.lblColumnBackgroundColor)
        Me.SfPanel7.Controls.Add(Me.Label29)
        Me.SfPanel7.Controls.Add(Me.lblColumnTextColor)
        Me.SfPanel7.Controls.Add(Me.Label30)
        Me.SfPanel7.Controls.Add(Me.lblItemTypeBackgroundColor)
        Me.SfPanel7.Controls.Add(Me.Label28)
        Me.SfPanel7.Controls.Add(Me.lblItemTypeTextColor)
        Me.SfPanel7.Controls.Add(Me.Label46)
        Me.SfPanel7.Controls.Add(Me.lblItemBackgroundColor)
        Me.SfPanel7.Controls.Add(Me.Label44)
        Me.SfPanel7.Controls.Add(Me.lblItemTextColor)
        Me.SfPanel7.Controls.Add(Me.Label43)
        Me.SfPanel7.Controls.Add(Me.lblItemAlternatingColor)
        Me.SfPanel7.Controls.Add(Me.chkHighlightAlternatingItems)
        Me.SfPanel7.Controls.Add(Me.chkShowGrid)
        Me.SfPanel7.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel7.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel7.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel7.IsFixed = True
        Me.SfPanel7.TitleText = "Colors"
        Me.SfPanel7.Location = New System.Drawing.Point(6, 82)
        Me.SfPanel7.Size = New System.Drawing.Size(300, 384)
        Me.SfPanel7.Name = "SfPanel7"
        Me.SfPanel7.TabIndex = 119
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(8, 32)
        Me.Label36.Size = New System.Drawing.Size(150, 21)
        Me.Label36.Name = "Label36"
        Me.Label36.TabIndex = 120
        Me.Label36.Text = "Title Background:"
        '
        'lblTitleBackgroundColor
        '
        Me.lblTitleBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitleBackgroundColor.Tag = "MeTitleBackgroundColor"
        Me.lblTitleBackgroundColor.Location = New System.Drawing.Point(160, 30)
        Me.lblTitleBackgroundColor.Size = New System.Drawing.Size(60, 21)
        Me.lblTitleBackgroundColor.Name = "lblTitleBackgroundColor"
        Me.lblTitleBackgroundColor.TabIndex = 121
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(8, 58)
        Me.Label32.Size = New System.Drawing.Size(150, 21)
        Me.Label32.Name = "Label32"
        Me.Label32.TabIndex = 122
        Me.Label32.Text = "Title Text:"
        '
        'lblTitleTextColor
        '
        Me.lblTitleTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitleTextColor.Tag = "MeTitleTextColor"
        Me.lblTitleTextColor.Location = New System.Drawing.Point(160, 56)
        Me.lblTitleTextColor.Size = New System.Drawing.Size(60, 21)
        Me.lblTitleTextColor.Name = "lblTitleTextColor"
        Me.lblTitleTextColor.TabIndex = 123
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 84)
        Me.Label24.Size = New System.Drawing.Size(150, 21)
        Me.Label24.Name = "Label24"
        Me.Label24.TabIndex = 124
        Me.Label24.Text = "Group Background:"
        '
        'lblGroupBackgroundColor
        '
        Me.lblGroupBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGroupBackgroundColor.Tag = "MeGroupBackgroundColor"
        Me.lblGroupBackgroundColor.Location = New System.Drawing.Point(160, 82)
        Me.lblGroupBackgroundColor.Size = New System.Drawing.Size(60, 21)
        Me.lblGroupBackgroundColor.Name = "lblGroupBackgroundColor"
        Me.lblGroupBackgroundColor.TabIndex = 125
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 110)
        Me.Label27.Size = New System.Drawing.Size(150, 21)
        Me.Label27.Name = "Label27"
        Me.Label27.TabIndex = 126
        Me.Label27.Text = "Group Text:"
        '
        'lblGroupTextColor
        '
        Me.lblGroupTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGroupTextColor.Tag = "MeGroupTextColor"
        Me.lblGroupTextColor.Location = New System.Drawing.Point(160, 108)
        Me.lblGroupTextColor.Size = New System.Drawing.Size(60, 21)
        Me.lblGroupTextColor.Name = "lblGroupTextColor"
        Me.lblGroupTextColor.TabIndex = 127
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 136)
        Me.Label33.Size = New System.Drawing.Size(150, 21)
        Me.Label33.Name = "Label33"
        Me.Label33.TabIndex = 128
        Me.Label33.Text = "Column Background:"
        '
        'lblColumnBackgroundColor
        '
        Me.lblColumnBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColumnBackgroundColor.Tag = "MeColumnBackgroundColor"
        Me.lblColumnBackgroundColor.Location = New System.Drawing.Point(160, 134)
        Me.lblColumnBackgroundColor.Size = New System.Drawing.Size(60, 21)
        Me.lblColumnBackgroundColor.Name = "lblColumnBackgroundColor"
        Me.lblColumnBackgroundColor.TabIndex = 129
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 162)
        Me.Label29.Size = New System.Drawing.Size(150, 21)
        Me.Label29.Name = "Label29"
        Me.Label29.TabIndex = 130
        Me.Label29.Text = "Column Text:"
        '
        'lblColumnTextColor
        '
        Me.lblColumnTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColumnTextColor.Tag = "MeColumnTextColor"
        Me.lblColumnTextColor.Location = New System.Drawing.Point(160, 160)
        Me.lblColumnTextColor.Size = New System.Drawing.Size(60, 21)
        Me.lblColumnTextColor.Name = "lblColumnTextColor"
        Me.lblColumnTextColor.TabIndex = 131
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 188)
        Me.Label30.Size = New System.Drawing.Size(150, 21)
        Me.Label30.Name = "Label30"
        Me.Label30.TabIndex = 132
        Me.Label30.Text = "Item Type Background:"
        '
        'lblItemTypeBackgroundColor
        '
        Me.lblItemTypeBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemTypeBackgroundColor.Tag = "MeItemTypeBackgroundColor"
        Me.lblItemTypeBackgroundColor.Location = New System.Drawing.Point(160, 186)
        Me.lblItemTypeBackgroundColor.Size = New System.Drawing.Size(60, 21)
        Me.lblItemTypeBackgroundColor.Name = "lblItemTypeBackgroundColor"
        Me.lblItemTypeBackgroundColor.TabIndex = 133
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 214)
        Me.Label28.Size = New System.Drawing.Size(150, 21)
        Me.Label28.Name = "Label28"
        Me.Label28.TabIndex = 134
        Me.Label28.Text = "Item Type Text:"
        '
        'lblItemTypeTextColor
        '
        Me.lblItemTypeTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemTypeTextColor.Tag = "MeItemTypeTextColor"
        Me.lblItemTypeTextColor.Location = New System.Drawing.Point(160, 212)
        Me.lblItemTypeTextColor.Size = New System.Drawing.Size(60, 21)
        Me.lblItemTypeTextColor.Name = "lblItemTypeTextColor"
        Me.lblItemTypeTextColor.TabIndex = 135
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(8, 240)
        Me.Label46.Size = New System.Drawing.Size(150, 21)
        Me.Label46.Name = "Label46"
        Me.Label46.TabIndex = 136
        Me.Label46.Text = "Item Background:"
        '
        'lblItemBackgroundColor
        '
        Me.lblItemBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemBackgroundColor.Tag = "MeItemBackgroundColor"
        Me.lblItemBackgroundColor.Location = New System.Drawing.Point(160, 238)
        Me.lblItemBackgroundColor.Size = New System.Drawing.Size(60, 21)
        Me.lblItemBackgroundColor.Name = "lblItemBackgroundColor"
        Me.lblItemBackgroundColor.TabIndex = 137
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 266)
        Me.Label44.Size = New System.Drawing.Size(150, 21)
        Me.Label44.Name = "Label44"
        Me.Label44.TabIndex = 138
        Me.Label44.Text = "Item Text:"
        '
        'lblItemTextColor
        '
        Me.lblItemTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemTextColor.Tag = "MeItemTextColor"
        Me.lblItemTextColor.Location = New System.Drawing.Point(160, 264)
        Me.lblItemTextColor.Size = New System.Drawing.Size(60, 21)
        Me.lblItemTextColor.Name = "lblItemTextColor"
        Me.lblItemTextColor.TabIndex = 139
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(8, 292)
        Me.Label43.Size = New System.Drawing.Size(150, 21)
        Me.Label43.Name = "Label43"
        Me.Label43.TabIndex = 140
        Me.Label43.Text = "Alternating Item:"
        '
        'lblItemAlternatingColor
        '
        Me.lblItemAlternatingColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemAlternatingColor.Tag = "MeItemHighlightColor"
        Me.lblItemAlternatingColor.Location = New System.Drawing.Point(160, 290)
        Me.lblItemAlternatingColor.Size = New System.Drawing.Size(60, 21)
        Me.lblItemAlternatingColor.Name = "lblItemAlternatingColor"
        Me.lblItemAlternatingColor.TabIndex = 141
        '
        'chkHighlightAlternatingItems
        '
        Me.chkHighlightAlternatingItems.Tag = "MeHighlightAlternatingItems"
        Me.chkHighlightAlternatingItems.Location = New System.Drawing.Point(8, 322)
        Me.chkHighlightAlternatingItems.Size = New System.Drawing.Size(280, 21)
        Me.chkHighlightAlternatingItems.Name = "chkHighlightAlternatingItems"
        Me.chkHighlightAlternatingItems.TabIndex = 142
        Me.chkHighlightAlternatingItems.Text = "Highlight alternating items"
        '
        'chkShowGrid
        '
        Me.chkShowGrid.Tag = "MeShowGrid"
        Me.chkShowGrid.Location = New System.Drawing.Point(8, 348)
        Me.chkShowGrid.Size = New System.Drawing.Size(280, 21)
        Me.chkShowGrid.Name = "chkShowGrid"
        Me.chkShowGrid.TabIndex = 143
        Me.chkShowGrid.Text = "Show grid"
        '
        'SfPanel10
        '
        Me.SfPanel10.Controls.Add(Me.Label1)
        Me.SfPanel10.Controls.Add(Me.cmbReportType)
        Me.SfPanel10.Controls.Add(Me.Label45)
        Me.SfPanel10.Controls.Add(Me.cmbReportFormat)
        Me.SfPanel10.Controls.Add(Me.Label48)
        Me.SfPanel10.Controls.Add(Me.cmbReportOutput)
        Me.SfPanel10.Controls.Add(Me.Label49)
        Me.SfPanel10.Controls.Add(Me.txtWidth)
        Me.SfPanel10.Controls.Add(Me.Label53)
        Me.SfPanel10.Controls.Add(Me.Label50)
        Me.SfPanel10.Controls.Add(Me.txtHeight)
        Me.SfPanel10.Controls.Add(Me.Label54)
        Me.SfPanel10.Controls.Add(Me.Label51)
        Me.SfPanel10.Controls.Add(Me.cmbPaperUnits)
        Me.SfPanel10.Controls.Add(Me.btnPaper)
        Me.SfPanel10.Controls.Add(Me.Label52)
        Me.SfPanel10.Controls.Add(Me.cmbPaperOrientation)
        Me.SfPanel10.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel10.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel10.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel10.IsFixed = True
        Me.SfPanel10.TitleText = "Output"
        Me.SfPanel10.Location = New System.Drawing.Point(312, 6)
        Me.SfPanel10.Size = New System.Drawing.Size(420, 220)
        Me.SfPanel10.Name = "SfPanel10"
        Me.SfPanel10.TabIndex = 144
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Size = New System.Drawing.Size(100, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 145
        Me.Label1.Text = "Items from:"
        '
        'cmbReportType
        '
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.Items.AddRange(New Object() {"All Sheets", "Current Sheet Only"})
        Me.cmbReportType.Location = New System.Drawing.Point(110, 30)
        Me.cmbReportType.Size = New System.Drawing.Size(200, 21)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.TabIndex = 146
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(8, 58)
        Me.Label45.Size = New System.Drawing.Size(100, 21)
        Me.Label45.Name = "Label45"
        Me.Label45.TabIndex = 147
        Me.Label45.Text = "Format:"
        '
        'cmbReportFormat
        '
        Me.cmbReportFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportFormat.Items.AddRange(New Object() {"XPS", "Excel", "PDF", "CSV"})
        Me.cmbReportFormat.Location = New System.Drawing.Point(110, 56)
        Me.cmbReportFormat.Size = New System.Drawing.Size(200, 21)
        Me.cmbReportFormat.Name = "cmbReportFormat"
        Me.cmbReportFormat.TabIndex = 148
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(8, 84)
        Me.Label48.Size = New System.Drawing.Size(100, 21)
        Me.Label48.Name = "Label48"
        Me.Label48.TabIndex = 149
        Me.Label48.Text = "Output:"
        '
        'cmbReportOutput
        '
        Me.cmbReportOutput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportOutput.Items.AddRange(New Object() {"View", "Save to File"})
        Me.cmbReportOutput.Location = New System.Drawing.Point(110, 82)
        Me.cmbReportOutput.Size = New System.Drawing.Size(200, 21)
        Me.cmbReportOutput.Name = "cmbReportOutput"
        Me.cmbReportOutput.TabIndex = 150
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(8, 110)
        Me.Label49.Size = New System.Drawing.Size(100, 21)
        Me.Label49.Name = "Label49"
        Me.Label49.TabIndex = 151
        Me.Label49.Text = "Paper width:"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(110, 108)
        Me.txtWidth.Size = New System.Drawing.Size(70, 21)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.TabIndex = 152
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(184, 110)
        Me.Label53.Size = New System.Drawing.Size(30, 21)
        Me.Label53.Name = "Label53"
        Me.Label53.TabIndex = 153
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(8, 136)
        Me.Label50.Size = New System.Drawing.Size(100, 21)
        Me.Label50.Name = "Label50"
        Me.Label50.TabIndex = 154
        Me.Label50.Text = "Paper height:"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(110, 134)
        Me.txtHeight.Size = New System.Drawing.Size(70, 21)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.TabIndex = 155
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(184, 136)
        Me.Label54.Size = New System.Drawing.Size(30, 21)
        Me.Label54.Name = "Label54"
        Me.Label54.TabIndex = 156
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(8, 162)
        Me.Label51.Size = New System.Drawing.Size(100, 21)
        Me.Label51.Name = "Label51"
        Me.Label51.TabIndex = 157
        Me.Label51.Text = "Units:"
        '
        'cmbPaperUnits
        '
        Me.cmbPaperUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaperUnits.Items.AddRange(New Object() {"Inches", "Millimeters"})
        Me.cmbPaperUnits.Location = New System.Drawing.Point(110, 160)
        Me.cmbPaperUnits.Size = New System.Drawing.Size(120, 21)
        Me.cmbPaperUnits.Name = "cmbPaperUnits"
        Me.cmbPaperUnits.TabIndex = 158
        '
        'btnPaper
        '
        Me.btnPaper.Location = New System.Drawing.Point(240, 158)
        Me.btnPaper.Size = New System.Drawing.Size(120, 24)
        Me.btnPaper.Name = "btnPaper"
        Me.btnPaper.TabIndex = 159
        Me.btnPaper.Text = "Paper Sizes..."
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(8, 188)
        Me.Label52.Size = New System.Drawing.Size(100, 21)
        Me.Label52.Name = "Label52"
        Me.Label52.TabIndex = 160
        Me.Label52.Text = "Orientation:"
        '
        'cmbPaperOrientation
        '
        Me.cmbPaperOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaperOrientation.Items.AddRange(New Object() {"Portrait", "Landscape"})
        Me.cmbPaperOrientation.Location = New System.Drawing.Point(110, 186)
        Me.cmbPaperOrientation.Size = New System.Drawing.Size(120, 21)
        Me.cmbPaperOrientation.Name = "cmbPaperOrientation"
        Me.cmbPaperOrientation.TabIndex = 161
        '
        'CsMaterialEstimateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 640)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel3)
        Me.CancelButton = Me.btnClose
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.Name = "CsMaterialEstimateForm"
        Me.Text = "Material Estimate"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SfPanel10.ResumeLayout(False)
        Me.SfPanel7.ResumeLayout(False)
        Me.SfPanel6.ResumeLayout(False)
        Me.SfPanel9.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.SfPanel8.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.panelShowOptions.ResumeLayout(False)
        Me.SfPanel11.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.SfPanel5.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.SfPanel4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
