''' <summary>
''' The plant database dialog's controls: the plant list on the left, the plant, its sizes and
''' area fill, its species data and its notes and image on three tabs, and placement below.
''' </summary>
Partial Public Class CsPlantsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.panelLeft = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.tvMain = New System.Windows.Forms.TreeView()
        Me.PanelFilter = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbCategory = New System.Windows.Forms.ComboBox()
        Me.btnAddCategory = New System.Windows.Forms.Button()
        Me.btnDeleteCategory = New System.Windows.Forms.Button()
        Me.btnRenameCategory = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbFilterType = New System.Windows.Forms.ComboBox()
        Me.btnAddPlant = New System.Windows.Forms.Button()
        Me.btnDeletePlant = New System.Windows.Forms.Button()
        Me.btnRenamePlant = New System.Windows.Forms.Button()
        Me.btnCopyPlant = New System.Windows.Forms.Button()
        Me.btnPastePlant = New System.Windows.Forms.Button()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbAddMode = New System.Windows.Forms.ComboBox()
        Me.btnOkArea = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.sfPanelName = New SF_Panel.SFPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBotanicalName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCommonName = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtLabelText = New System.Windows.Forms.TextBox()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmbPlantSizes = New System.Windows.Forms.ComboBox()
        Me.btnAddSize = New System.Windows.Forms.Button()
        Me.btnDeleteSize = New System.Windows.Forms.Button()
        Me.btnRenameSize = New System.Windows.Forms.Button()
        Me.btnCopyPlantSize = New System.Windows.Forms.Button()
        Me.btnPastePlantSize = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSymbolType = New System.Windows.Forms.ComboBox()
        Me.chkApplySize = New System.Windows.Forms.CheckBox()
        Me.sfPanelSymbol = New SF_Panel.SFPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cmbSymbolExterior = New QuavaVio.CsSymbolBrowser()
        Me.cmbSymbolInterior = New QuavaVio.CsSymbolBrowser()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtRadius = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtSpacing = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.sfPanelArea = New SF_Panel.SFPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSpacingArea = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbAreaType = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.sfPanelFill = New SF_Panel.SFPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.fillBuilder = New QuavaVio.CsFillBuilder()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.sfSpeciesData = New SF_Panel.SFPanel()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.cmbExposure = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmbWaterRequirement = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cmbFireResistance = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.cmbFragrance = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cmbGrowthRate = New System.Windows.Forms.ComboBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtMaxHeight = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtMaxDiameter = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtFlowerSize = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtLifeSpan = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lbClimateZone = New System.Windows.Forms.CheckedListBox()
        Me.panelPlantType = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lbPlantType = New System.Windows.Forms.CheckedListBox()
        Me.panelSoilPreference = New System.Windows.Forms.Panel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.lbSoilPreference = New System.Windows.Forms.CheckedListBox()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.lbFlowerColor = New System.Windows.Forms.CheckedListBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lbFoliageColor = New System.Windows.Forms.CheckedListBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lbFallColor = New System.Windows.Forms.CheckedListBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lbFloweringSeason = New System.Windows.Forms.CheckedListBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.SfPanel6 = New SF_Panel.SFPanel()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtImagePath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnImageDelete = New System.Windows.Forms.Button()
        Me.sfPanelGeneralNotes = New SF_Panel.SFPanel()
        Me.txtGeneralNotes = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.tabMain.SuspendLayout()
        Me.panelLeft.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.PanelFilter.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.sfPanelName.SuspendLayout()
        Me.SfPanel4.SuspendLayout()
        Me.sfPanelSymbol.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.sfPanelArea.SuspendLayout()
        Me.sfPanelFill.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.sfSpeciesData.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.panelPlantType.SuspendLayout()
        Me.panelSoilPreference.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.SfPanel6.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.sfPanelGeneralNotes.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Controls.Add(Me.TabPage2)
        Me.tabMain.Controls.Add(Me.TabPage3)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Name = "tabMain"
        Me.tabMain.TabIndex = 0
        '
        'panelLeft
        '
        Me.panelLeft.Controls.Add(Me.SfPanel1)
        Me.panelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeft.Location = New System.Drawing.Point(0, 0)
        Me.panelLeft.Size = New System.Drawing.Size(260, 600)
        Me.panelLeft.Name = "panelLeft"
        Me.panelLeft.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.cmbAddMode)
        Me.Panel1.Controls.Add(Me.btnOkArea)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 600)
        Me.Panel1.Size = New System.Drawing.Size(1200, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 2
        '
        'SfPanel1
        '
        Me.SfPanel1.Controls.Add(Me.tvMain)
        Me.SfPanel1.Controls.Add(Me.PanelFilter)
        Me.SfPanel1.Controls.Add(Me.Panel2)
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.TitleText = "Plant Database"
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.TabIndex = 3
        '
        'tvMain
        '
        Me.tvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMain.CheckBoxes = True
        Me.tvMain.LabelEdit = True
        Me.tvMain.HideSelection = False
        Me.tvMain.Name = "tvMain"
        Me.tvMain.TabIndex = 4
        '
        'PanelFilter
        '
        Me.PanelFilter.Controls.Add(Me.Label12)
        Me.PanelFilter.Controls.Add(Me.cmbCategory)
        Me.PanelFilter.Controls.Add(Me.btnAddCategory)
        Me.PanelFilter.Controls.Add(Me.btnDeleteCategory)
        Me.PanelFilter.Controls.Add(Me.btnRenameCategory)
        Me.PanelFilter.Controls.Add(Me.Label13)
        Me.PanelFilter.Controls.Add(Me.cmbFilterType)
        Me.PanelFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelFilter.Location = New System.Drawing.Point(0, 27)
        Me.PanelFilter.Size = New System.Drawing.Size(260, 92)
        Me.PanelFilter.Name = "PanelFilter"
        Me.PanelFilter.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnAddPlant)
        Me.Panel2.Controls.Add(Me.btnDeletePlant)
        Me.Panel2.Controls.Add(Me.btnRenamePlant)
        Me.Panel2.Controls.Add(Me.btnCopyPlant)
        Me.Panel2.Controls.Add(Me.btnPastePlant)
        Me.Panel2.Controls.Add(Me.Label48)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 514)
        Me.Panel2.Size = New System.Drawing.Size(260, 86)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 6)
        Me.Label12.Size = New System.Drawing.Size(64, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Category:"
        '
        'cmbCategory
        '
        Me.cmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategory.Location = New System.Drawing.Point(72, 4)
        Me.cmbCategory.Size = New System.Drawing.Size(180, 21)
        Me.cmbCategory.Name = "cmbCategory"
        Me.cmbCategory.TabIndex = 8
        '
        'btnAddCategory
        '
        Me.btnAddCategory.Location = New System.Drawing.Point(6, 32)
        Me.btnAddCategory.Size = New System.Drawing.Size(80, 24)
        Me.btnAddCategory.Name = "btnAddCategory"
        Me.btnAddCategory.TabIndex = 9
        Me.btnAddCategory.Text = "Add"
        '
        'btnDeleteCategory
        '
        Me.btnDeleteCategory.Location = New System.Drawing.Point(90, 32)
        Me.btnDeleteCategory.Size = New System.Drawing.Size(80, 24)
        Me.btnDeleteCategory.Name = "btnDeleteCategory"
        Me.btnDeleteCategory.TabIndex = 10
        Me.btnDeleteCategory.Text = "Delete"
        '
        'btnRenameCategory
        '
        Me.btnRenameCategory.Location = New System.Drawing.Point(174, 32)
        Me.btnRenameCategory.Size = New System.Drawing.Size(78, 24)
        Me.btnRenameCategory.Name = "btnRenameCategory"
        Me.btnRenameCategory.TabIndex = 11
        Me.btnRenameCategory.Text = "Rename"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 64)
        Me.Label13.Size = New System.Drawing.Size(64, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Show:"
        '
        'cmbFilterType
        '
        Me.cmbFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterType.Items.AddRange(New Object() {"All Plants", "Checked Plants"})
        Me.cmbFilterType.Location = New System.Drawing.Point(72, 62)
        Me.cmbFilterType.Size = New System.Drawing.Size(180, 21)
        Me.cmbFilterType.Name = "cmbFilterType"
        Me.cmbFilterType.TabIndex = 13
        '
        'btnAddPlant
        '
        Me.btnAddPlant.Location = New System.Drawing.Point(6, 4)
        Me.btnAddPlant.Size = New System.Drawing.Size(80, 24)
        Me.btnAddPlant.Name = "btnAddPlant"
        Me.btnAddPlant.TabIndex = 14
        Me.btnAddPlant.Text = "Add"
        '
        'btnDeletePlant
        '
        Me.btnDeletePlant.Location = New System.Drawing.Point(90, 4)
        Me.btnDeletePlant.Size = New System.Drawing.Size(80, 24)
        Me.btnDeletePlant.Name = "btnDeletePlant"
        Me.btnDeletePlant.TabIndex = 15
        Me.btnDeletePlant.Text = "Delete"
        '
        'btnRenamePlant
        '
        Me.btnRenamePlant.Location = New System.Drawing.Point(174, 4)
        Me.btnRenamePlant.Size = New System.Drawing.Size(78, 24)
        Me.btnRenamePlant.Name = "btnRenamePlant"
        Me.btnRenamePlant.TabIndex = 16
        Me.btnRenamePlant.Text = "Rename"
        '
        'btnCopyPlant
        '
        Me.btnCopyPlant.Location = New System.Drawing.Point(6, 32)
        Me.btnCopyPlant.Size = New System.Drawing.Size(80, 24)
        Me.btnCopyPlant.Name = "btnCopyPlant"
        Me.btnCopyPlant.TabIndex = 17
        Me.btnCopyPlant.Text = "Copy"
        '
        'btnPastePlant
        '
        Me.btnPastePlant.Location = New System.Drawing.Point(90, 32)
        Me.btnPastePlant.Size = New System.Drawing.Size(80, 24)
        Me.btnPastePlant.Name = "btnPastePlant"
        Me.btnPastePlant.TabIndex = 18
        Me.btnPastePlant.Text = "Paste"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(6, 60)
        Me.Label48.Size = New System.Drawing.Size(246, 21)
        Me.Label48.Name = "Label48"
        Me.Label48.TabIndex = 19
        Me.Label48.Text = "Checked plants are listed under ""Checked Plants""."
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 10)
        Me.Label17.Size = New System.Drawing.Size(70, 21)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Area mode:"
        '
        'cmbAddMode
        '
        Me.cmbAddMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAddMode.Items.AddRange(New Object() {"Draw Area", "From Selection"})
        Me.cmbAddMode.Location = New System.Drawing.Point(80, 8)
        Me.cmbAddMode.Size = New System.Drawing.Size(140, 21)
        Me.cmbAddMode.Name = "cmbAddMode"
        Me.cmbAddMode.TabIndex = 21
        '
        'btnOkArea
        '
        Me.btnOkArea.Location = New System.Drawing.Point(226, 6)
        Me.btnOkArea.Size = New System.Drawing.Size(110, 26)
        Me.btnOkArea.Name = "btnOkArea"
        Me.btnOkArea.TabIndex = 22
        Me.btnOkArea.Text = "Place Area"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.btnOK)
        Me.Panel5.Controls.Add(Me.btnClose)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(970, 0)
        Me.Panel5.Size = New System.Drawing.Size(230, 40)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.TabIndex = 23
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(10, 6)
        Me.btnOK.Size = New System.Drawing.Size(100, 26)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 24
        Me.btnOK.Text = "Place Plant"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(120, 6)
        Me.btnClose.Size = New System.Drawing.Size(100, 26)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 25
        Me.btnClose.Text = "Close"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.sfPanelName)
        Me.TabPage1.Controls.Add(Me.SfPanel4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cmbSymbolType)
        Me.TabPage1.Controls.Add(Me.chkApplySize)
        Me.TabPage1.Controls.Add(Me.sfPanelSymbol)
        Me.TabPage1.Controls.Add(Me.sfPanelArea)
        Me.TabPage1.Controls.Add(Me.sfPanelFill)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.TabIndex = 26
        Me.TabPage1.Text = "Plant"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.sfSpeciesData)
        Me.TabPage2.Controls.Add(Me.SfPanel2)
        Me.TabPage2.Controls.Add(Me.SfPanel3)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.TabIndex = 27
        Me.TabPage2.Text = "Species Data"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SfPanel6)
        Me.TabPage3.Controls.Add(Me.sfPanelGeneralNotes)
        Me.TabPage3.Controls.Add(Me.Label47)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.TabIndex = 28
        Me.TabPage3.Text = "Notes and Image"
        '
        'sfPanelName
        '
        Me.sfPanelName.Controls.Add(Me.Label1)
        Me.sfPanelName.Controls.Add(Me.txtBotanicalName)
        Me.sfPanelName.Controls.Add(Me.Label2)
        Me.sfPanelName.Controls.Add(Me.txtCommonName)
        Me.sfPanelName.Controls.Add(Me.Label19)
        Me.sfPanelName.Controls.Add(Me.txtLabelText)
        Me.sfPanelName.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelName.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfPanelName.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelName.IsFixed = True
        Me.sfPanelName.TitleText = "Plant"
        Me.sfPanelName.Location = New System.Drawing.Point(6, 6)
        Me.sfPanelName.Size = New System.Drawing.Size(320, 118)
        Me.sfPanelName.Name = "sfPanelName"
        Me.sfPanelName.TabIndex = 29
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Size = New System.Drawing.Size(90, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Botanical Name:"
        '
        'txtBotanicalName
        '
        Me.txtBotanicalName.Location = New System.Drawing.Point(100, 30)
        Me.txtBotanicalName.Size = New System.Drawing.Size(208, 21)
        Me.txtBotanicalName.Name = "txtBotanicalName"
        Me.txtBotanicalName.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 60)
        Me.Label2.Size = New System.Drawing.Size(90, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Common Name:"
        '
        'txtCommonName
        '
        Me.txtCommonName.Location = New System.Drawing.Point(100, 58)
        Me.txtCommonName.Size = New System.Drawing.Size(208, 21)
        Me.txtCommonName.Name = "txtCommonName"
        Me.txtCommonName.TabIndex = 33
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 88)
        Me.Label19.Size = New System.Drawing.Size(90, 21)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 34
        Me.Label19.Text = "Label Text:"
        '
        'txtLabelText
        '
        Me.txtLabelText.Location = New System.Drawing.Point(100, 86)
        Me.txtLabelText.Size = New System.Drawing.Size(100, 21)
        Me.txtLabelText.Name = "txtLabelText"
        Me.txtLabelText.TabIndex = 35
        '
        'SfPanel4
        '
        Me.SfPanel4.Controls.Add(Me.Label15)
        Me.SfPanel4.Controls.Add(Me.cmbPlantSizes)
        Me.SfPanel4.Controls.Add(Me.btnAddSize)
        Me.SfPanel4.Controls.Add(Me.btnDeleteSize)
        Me.SfPanel4.Controls.Add(Me.btnRenameSize)
        Me.SfPanel4.Controls.Add(Me.btnCopyPlantSize)
        Me.SfPanel4.Controls.Add(Me.btnPastePlantSize)
        Me.SfPanel4.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel4.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel4.IsFixed = True
        Me.SfPanel4.TitleText = "Plant Size"
        Me.SfPanel4.Location = New System.Drawing.Point(6, 130)
        Me.SfPanel4.Size = New System.Drawing.Size(320, 122)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.TabIndex = 36
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 32)
        Me.Label15.Size = New System.Drawing.Size(40, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "Size:"
        '
        'cmbPlantSizes
        '
        Me.cmbPlantSizes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlantSizes.Location = New System.Drawing.Point(50, 30)
        Me.cmbPlantSizes.Size = New System.Drawing.Size(258, 21)
        Me.cmbPlantSizes.Name = "cmbPlantSizes"
        Me.cmbPlantSizes.TabIndex = 38
        '
        'btnAddSize
        '
        Me.btnAddSize.Location = New System.Drawing.Point(8, 58)
        Me.btnAddSize.Size = New System.Drawing.Size(70, 24)
        Me.btnAddSize.Name = "btnAddSize"
        Me.btnAddSize.TabIndex = 39
        Me.btnAddSize.Text = "Add"
        '
        'btnDeleteSize
        '
        Me.btnDeleteSize.Location = New System.Drawing.Point(82, 58)
        Me.btnDeleteSize.Size = New System.Drawing.Size(70, 24)
        Me.btnDeleteSize.Name = "btnDeleteSize"
        Me.btnDeleteSize.TabIndex = 40
        Me.btnDeleteSize.Text = "Delete"
        '
        'btnRenameSize
        '
        Me.btnRenameSize.Location = New System.Drawing.Point(156, 58)
        Me.btnRenameSize.Size = New System.Drawing.Size(70, 24)
        Me.btnRenameSize.Name = "btnRenameSize"
        Me.btnRenameSize.TabIndex = 41
        Me.btnRenameSize.Text = "Rename"
        '
        'btnCopyPlantSize
        '
        Me.btnCopyPlantSize.Location = New System.Drawing.Point(8, 88)
        Me.btnCopyPlantSize.Size = New System.Drawing.Size(70, 24)
        Me.btnCopyPlantSize.Name = "btnCopyPlantSize"
        Me.btnCopyPlantSize.TabIndex = 42
        Me.btnCopyPlantSize.Text = "Copy"
        '
        'btnPastePlantSize
        '
        Me.btnPastePlantSize.Location = New System.Drawing.Point(82, 88)
        Me.btnPastePlantSize.Size = New System.Drawing.Size(70, 24)
        Me.btnPastePlantSize.Name = "btnPastePlantSize"
        Me.btnPastePlantSize.TabIndex = 43
        Me.btnPastePlantSize.Text = "Paste"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 260)
        Me.Label3.Size = New System.Drawing.Size(80, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Symbol Type:"
        '
        'cmbSymbolType
        '
        Me.cmbSymbolType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSymbolType.Items.AddRange(New Object() {"Symbol", "Area"})
        Me.cmbSymbolType.Location = New System.Drawing.Point(90, 258)
        Me.cmbSymbolType.Size = New System.Drawing.Size(110, 21)
        Me.cmbSymbolType.Name = "cmbSymbolType"
        Me.cmbSymbolType.TabIndex = 45
        '
        'chkApplySize
        '
        Me.chkApplySize.Location = New System.Drawing.Point(210, 259)
        Me.chkApplySize.Size = New System.Drawing.Size(116, 21)
        Me.chkApplySize.Name = "chkApplySize"
        Me.chkApplySize.TabIndex = 46
        Me.chkApplySize.Text = "Apply to Size"
        '
        'sfPanelSymbol
        '
        Me.sfPanelSymbol.Controls.Add(Me.Panel4)
        Me.sfPanelSymbol.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelSymbol.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfPanelSymbol.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelSymbol.IsFixed = True
        Me.sfPanelSymbol.TitleText = "Symbol"
        Me.sfPanelSymbol.Location = New System.Drawing.Point(6, 286)
        Me.sfPanelSymbol.Size = New System.Drawing.Size(320, 190)
        Me.sfPanelSymbol.Name = "sfPanelSymbol"
        Me.sfPanelSymbol.TabIndex = 47
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label54)
        Me.Panel4.Controls.Add(Me.Label56)
        Me.Panel4.Controls.Add(Me.cmbSymbolExterior)
        Me.Panel4.Controls.Add(Me.cmbSymbolInterior)
        Me.Panel4.Controls.Add(Me.Label57)
        Me.Panel4.Controls.Add(Me.lblColor)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Controls.Add(Me.txtRadius)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.Label59)
        Me.Panel4.Controls.Add(Me.txtSpacing)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Name = "Panel4"
        Me.Panel4.TabIndex = 48
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(8, 4)
        Me.Label54.Size = New System.Drawing.Size(140, 18)
        Me.Label54.Name = "Label54"
        Me.Label54.TabIndex = 49
        Me.Label54.Text = "Exterior:"
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(160, 4)
        Me.Label56.Size = New System.Drawing.Size(140, 18)
        Me.Label56.Name = "Label56"
        Me.Label56.TabIndex = 50
        Me.Label56.Text = "Interior:"
        '
        'cmbSymbolExterior
        '
        Me.cmbSymbolExterior.Location = New System.Drawing.Point(8, 24)
        Me.cmbSymbolExterior.Size = New System.Drawing.Size(140, 80)
        Me.cmbSymbolExterior.Name = "cmbSymbolExterior"
        Me.cmbSymbolExterior.TabIndex = 51
        '
        'cmbSymbolInterior
        '
        Me.cmbSymbolInterior.Location = New System.Drawing.Point(160, 24)
        Me.cmbSymbolInterior.Size = New System.Drawing.Size(140, 80)
        Me.cmbSymbolInterior.Name = "cmbSymbolInterior"
        Me.cmbSymbolInterior.TabIndex = 52
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(8, 112)
        Me.Label57.Size = New System.Drawing.Size(45, 21)
        Me.Label57.Name = "Label57"
        Me.Label57.TabIndex = 53
        Me.Label57.Text = "Color:"
        '
        'lblColor
        '
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Location = New System.Drawing.Point(55, 110)
        Me.lblColor.Size = New System.Drawing.Size(40, 21)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.TabIndex = 54
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(100, 112)
        Me.Label18.Size = New System.Drawing.Size(45, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 55
        Me.Label18.Text = "Radius:"
        '
        'txtRadius
        '
        Me.txtRadius.Location = New System.Drawing.Point(146, 110)
        Me.txtRadius.Size = New System.Drawing.Size(40, 21)
        Me.txtRadius.Name = "txtRadius"
        Me.txtRadius.TabIndex = 56
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(188, 112)
        Me.Label5.Size = New System.Drawing.Size(20, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 57
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(210, 112)
        Me.Label59.Size = New System.Drawing.Size(50, 21)
        Me.Label59.Name = "Label59"
        Me.Label59.TabIndex = 58
        Me.Label59.Text = "Spacing:"
        '
        'txtSpacing
        '
        Me.txtSpacing.Location = New System.Drawing.Point(262, 110)
        Me.txtSpacing.Size = New System.Drawing.Size(34, 21)
        Me.txtSpacing.Name = "txtSpacing"
        Me.txtSpacing.TabIndex = 59
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(298, 112)
        Me.Label6.Size = New System.Drawing.Size(18, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 60
        '
        'sfPanelArea
        '
        Me.sfPanelArea.Controls.Add(Me.Label4)
        Me.sfPanelArea.Controls.Add(Me.txtSpacingArea)
        Me.sfPanelArea.Controls.Add(Me.Label7)
        Me.sfPanelArea.Controls.Add(Me.Label9)
        Me.sfPanelArea.Controls.Add(Me.cmbAreaType)
        Me.sfPanelArea.Controls.Add(Me.Label46)
        Me.sfPanelArea.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelArea.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfPanelArea.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelArea.IsFixed = True
        Me.sfPanelArea.TitleText = "Area"
        Me.sfPanelArea.Location = New System.Drawing.Point(6, 482)
        Me.sfPanelArea.Size = New System.Drawing.Size(320, 90)
        Me.sfPanelArea.Name = "sfPanelArea"
        Me.sfPanelArea.TabIndex = 61
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 32)
        Me.Label4.Size = New System.Drawing.Size(70, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 62
        Me.Label4.Text = "Spacing:"
        '
        'txtSpacingArea
        '
        Me.txtSpacingArea.Location = New System.Drawing.Point(80, 30)
        Me.txtSpacingArea.Size = New System.Drawing.Size(60, 21)
        Me.txtSpacingArea.Name = "txtSpacingArea"
        Me.txtSpacingArea.TabIndex = 63
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(144, 32)
        Me.Label7.Size = New System.Drawing.Size(30, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 64
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 60)
        Me.Label9.Size = New System.Drawing.Size(70, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 65
        Me.Label9.Text = "Layout:"
        '
        'cmbAreaType
        '
        Me.cmbAreaType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAreaType.Items.AddRange(New Object() {"Triangular", "Square"})
        Me.cmbAreaType.Location = New System.Drawing.Point(80, 58)
        Me.cmbAreaType.Size = New System.Drawing.Size(120, 21)
        Me.cmbAreaType.Name = "cmbAreaType"
        Me.cmbAreaType.TabIndex = 66
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(206, 30)
        Me.Label46.Size = New System.Drawing.Size(108, 52)
        Me.Label46.Name = "Label46"
        Me.Label46.TabIndex = 67
        Me.Label46.Text = "Plants in an area are set out at this spacing."
        '
        'sfPanelFill
        '
        Me.sfPanelFill.Controls.Add(Me.Panel3)
        Me.sfPanelFill.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelFill.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfPanelFill.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelFill.IsFixed = True
        Me.sfPanelFill.TitleText = "Area Fill"
        Me.sfPanelFill.Location = New System.Drawing.Point(336, 6)
        Me.sfPanelFill.Size = New System.Drawing.Size(590, 440)
        Me.sfPanelFill.Name = "sfPanelFill"
        Me.sfPanelFill.TabIndex = 68
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.fillBuilder)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Name = "Panel3"
        Me.Panel3.TabIndex = 69
        '
        'fillBuilder
        '
        Me.fillBuilder.Location = New System.Drawing.Point(4, 4)
        Me.fillBuilder.Size = New System.Drawing.Size(580, 400)
        Me.fillBuilder.Name = "fillBuilder"
        Me.fillBuilder.TabIndex = 70
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(336, 452)
        Me.Label16.Size = New System.Drawing.Size(590, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 71
        Me.Label16.Text = "The fill is the plant size's area fill; Apply puts it on the plant areas selected in the drawing."
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(336, 476)
        Me.Label24.Size = New System.Drawing.Size(590, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.TabIndex = 72
        Me.Label24.Text = "Place Plant places a symbol of the size; Place Area draws an area of it or gives it to the selected outlines."
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(336, 500)
        Me.Label26.Size = New System.Drawing.Size(590, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.TabIndex = 73
        Me.Label26.Text = "Sizes of type Area are drawn as filled areas, sizes of type Symbol as plant symbols."
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(336, 524)
        Me.Label27.Size = New System.Drawing.Size(590, 22)
        Me.Label27.Name = "Label27"
        Me.Label27.TabIndex = 74
        Me.Label27.Text = "Rename a plant with Rename or by clicking its name twice."
        '
        'sfSpeciesData
        '
        Me.sfSpeciesData.Controls.Add(Me.Panel12)
        Me.sfSpeciesData.Controls.Add(Me.Panel13)
        Me.sfSpeciesData.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfSpeciesData.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfSpeciesData.HeaderFontColor = System.Drawing.Color.White
        Me.sfSpeciesData.IsFixed = True
        Me.sfSpeciesData.TitleText = "Growth"
        Me.sfSpeciesData.Location = New System.Drawing.Point(6, 6)
        Me.sfSpeciesData.Size = New System.Drawing.Size(926, 150)
        Me.sfSpeciesData.Name = "sfSpeciesData"
        Me.sfSpeciesData.TabIndex = 75
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Label43)
        Me.Panel12.Controls.Add(Me.cmbExposure)
        Me.Panel12.Controls.Add(Me.Label32)
        Me.Panel12.Controls.Add(Me.cmbWaterRequirement)
        Me.Panel12.Controls.Add(Me.Label42)
        Me.Panel12.Controls.Add(Me.cmbFireResistance)
        Me.Panel12.Controls.Add(Me.Label41)
        Me.Panel12.Controls.Add(Me.cmbFragrance)
        Me.Panel12.Controls.Add(Me.Label40)
        Me.Panel12.Controls.Add(Me.cmbGrowthRate)
        Me.Panel12.Location = New System.Drawing.Point(0, 27)
        Me.Panel12.Size = New System.Drawing.Size(460, 122)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.TabIndex = 76
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(8, 6)
        Me.Label43.Size = New System.Drawing.Size(100, 21)
        Me.Label43.Name = "Label43"
        Me.Label43.TabIndex = 77
        Me.Label43.Text = "Exposure:"
        '
        'cmbExposure
        '
        Me.cmbExposure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExposure.Items.AddRange(New Object() {"Full Sun", "Partial Sun", "Full Shade", "Full Sun to Part Sun", "Part Sun to Full Shade"})
        Me.cmbExposure.Location = New System.Drawing.Point(110, 4)
        Me.cmbExposure.Size = New System.Drawing.Size(170, 21)
        Me.cmbExposure.Name = "cmbExposure"
        Me.cmbExposure.TabIndex = 78
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(8, 30)
        Me.Label32.Size = New System.Drawing.Size(100, 21)
        Me.Label32.Name = "Label32"
        Me.Label32.TabIndex = 79
        Me.Label32.Text = "Water:"
        '
        'cmbWaterRequirement
        '
        Me.cmbWaterRequirement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWaterRequirement.Items.AddRange(New Object() {"Light", "Moderate", "Heavy"})
        Me.cmbWaterRequirement.Location = New System.Drawing.Point(110, 28)
        Me.cmbWaterRequirement.Size = New System.Drawing.Size(170, 21)
        Me.cmbWaterRequirement.Name = "cmbWaterRequirement"
        Me.cmbWaterRequirement.TabIndex = 80
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(8, 54)
        Me.Label42.Size = New System.Drawing.Size(100, 21)
        Me.Label42.Name = "Label42"
        Me.Label42.TabIndex = 81
        Me.Label42.Text = "Fire Resistance:"
        '
        'cmbFireResistance
        '
        Me.cmbFireResistance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFireResistance.Items.AddRange(New Object() {"Low", "Medium", "High"})
        Me.cmbFireResistance.Location = New System.Drawing.Point(110, 52)
        Me.cmbFireResistance.Size = New System.Drawing.Size(170, 21)
        Me.cmbFireResistance.Name = "cmbFireResistance"
        Me.cmbFireResistance.TabIndex = 82
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 78)
        Me.Label41.Size = New System.Drawing.Size(100, 21)
        Me.Label41.Name = "Label41"
        Me.Label41.TabIndex = 83
        Me.Label41.Text = "Fragrance:"
        '
        'cmbFragrance
        '
        Me.cmbFragrance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFragrance.Items.AddRange(New Object() {"None", "Slight", "Moderate", "Strong"})
        Me.cmbFragrance.Location = New System.Drawing.Point(110, 76)
        Me.cmbFragrance.Size = New System.Drawing.Size(170, 21)
        Me.cmbFragrance.Name = "cmbFragrance"
        Me.cmbFragrance.TabIndex = 84
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(8, 102)
        Me.Label40.Size = New System.Drawing.Size(100, 21)
        Me.Label40.Name = "Label40"
        Me.Label40.TabIndex = 85
        Me.Label40.Text = "Growth Rate:"
        '
        'cmbGrowthRate
        '
        Me.cmbGrowthRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGrowthRate.Items.AddRange(New Object() {"Slow", "Moderate", "Fast"})
        Me.cmbGrowthRate.Location = New System.Drawing.Point(110, 100)
        Me.cmbGrowthRate.Size = New System.Drawing.Size(170, 21)
        Me.cmbGrowthRate.Name = "cmbGrowthRate"
        Me.cmbGrowthRate.TabIndex = 86
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.Label36)
        Me.Panel13.Controls.Add(Me.txtMaxHeight)
        Me.Panel13.Controls.Add(Me.Label8)
        Me.Panel13.Controls.Add(Me.Label37)
        Me.Panel13.Controls.Add(Me.txtMaxDiameter)
        Me.Panel13.Controls.Add(Me.Label10)
        Me.Panel13.Controls.Add(Me.Label38)
        Me.Panel13.Controls.Add(Me.txtFlowerSize)
        Me.Panel13.Controls.Add(Me.Label11)
        Me.Panel13.Controls.Add(Me.Label39)
        Me.Panel13.Controls.Add(Me.txtLifeSpan)
        Me.Panel13.Controls.Add(Me.Label14)
        Me.Panel13.Location = New System.Drawing.Point(466, 27)
        Me.Panel13.Size = New System.Drawing.Size(458, 122)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.TabIndex = 87
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(8, 6)
        Me.Label36.Size = New System.Drawing.Size(100, 21)
        Me.Label36.Name = "Label36"
        Me.Label36.TabIndex = 88
        Me.Label36.Text = "Max Height:"
        '
        'txtMaxHeight
        '
        Me.txtMaxHeight.Location = New System.Drawing.Point(110, 4)
        Me.txtMaxHeight.Size = New System.Drawing.Size(70, 21)
        Me.txtMaxHeight.Name = "txtMaxHeight"
        Me.txtMaxHeight.TabIndex = 89
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(184, 6)
        Me.Label8.Size = New System.Drawing.Size(40, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 90
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 30)
        Me.Label37.Size = New System.Drawing.Size(100, 21)
        Me.Label37.Name = "Label37"
        Me.Label37.TabIndex = 91
        Me.Label37.Text = "Max Diameter:"
        '
        'txtMaxDiameter
        '
        Me.txtMaxDiameter.Location = New System.Drawing.Point(110, 28)
        Me.txtMaxDiameter.Size = New System.Drawing.Size(70, 21)
        Me.txtMaxDiameter.Name = "txtMaxDiameter"
        Me.txtMaxDiameter.TabIndex = 92
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(184, 30)
        Me.Label10.Size = New System.Drawing.Size(40, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 93
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 54)
        Me.Label38.Size = New System.Drawing.Size(100, 21)
        Me.Label38.Name = "Label38"
        Me.Label38.TabIndex = 94
        Me.Label38.Text = "Flower Size:"
        '
        'txtFlowerSize
        '
        Me.txtFlowerSize.Location = New System.Drawing.Point(110, 52)
        Me.txtFlowerSize.Size = New System.Drawing.Size(70, 21)
        Me.txtFlowerSize.Name = "txtFlowerSize"
        Me.txtFlowerSize.TabIndex = 95
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(184, 54)
        Me.Label11.Size = New System.Drawing.Size(40, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 96
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 78)
        Me.Label39.Size = New System.Drawing.Size(100, 21)
        Me.Label39.Name = "Label39"
        Me.Label39.TabIndex = 97
        Me.Label39.Text = "Life Span:"
        '
        'txtLifeSpan
        '
        Me.txtLifeSpan.Location = New System.Drawing.Point(110, 76)
        Me.txtLifeSpan.Size = New System.Drawing.Size(70, 21)
        Me.txtLifeSpan.Name = "txtLifeSpan"
        Me.txtLifeSpan.TabIndex = 98
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(184, 78)
        Me.Label14.Size = New System.Drawing.Size(40, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 99
        Me.Label14.Text = "years"
        '
        'SfPanel2
        '
        Me.SfPanel2.Controls.Add(Me.Panel6)
        Me.SfPanel2.Controls.Add(Me.panelPlantType)
        Me.SfPanel2.Controls.Add(Me.panelSoilPreference)
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.TitleText = "Climate, Type and Soil"
        Me.SfPanel2.Location = New System.Drawing.Point(6, 162)
        Me.SfPanel2.Size = New System.Drawing.Size(462, 400)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.TabIndex = 100
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label20)
        Me.Panel6.Controls.Add(Me.lbClimateZone)
        Me.Panel6.Location = New System.Drawing.Point(4, 30)
        Me.Panel6.Size = New System.Drawing.Size(110, 364)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.TabIndex = 101
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Size = New System.Drawing.Size(110, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 102
        Me.Label20.Text = "Climate Zone"
        '
        'lbClimateZone
        '
        Me.lbClimateZone.CheckOnClick = True
        Me.lbClimateZone.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30"})
        Me.lbClimateZone.Location = New System.Drawing.Point(0, 20)
        Me.lbClimateZone.Size = New System.Drawing.Size(110, 344)
        Me.lbClimateZone.Name = "lbClimateZone"
        Me.lbClimateZone.TabIndex = 103
        '
        'panelPlantType
        '
        Me.panelPlantType.Controls.Add(Me.Label31)
        Me.panelPlantType.Controls.Add(Me.lbPlantType)
        Me.panelPlantType.Location = New System.Drawing.Point(118, 30)
        Me.panelPlantType.Size = New System.Drawing.Size(170, 364)
        Me.panelPlantType.Name = "panelPlantType"
        Me.panelPlantType.TabIndex = 104
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(0, 0)
        Me.Label31.Size = New System.Drawing.Size(170, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.TabIndex = 105
        Me.Label31.Text = "Plant Type"
        '
        'lbPlantType
        '
        Me.lbPlantType.CheckOnClick = True
        Me.lbPlantType.Items.AddRange(New Object() {"Annual", "Coniferous", "Deciduous Tree", "Deciduous Shrub", "Evergreen Tree", "Evergreen Shrub", "Evergreen", "Fruit Tree", "Ground Cover", "Juniper", "Ornamental Tree", "Ornamental Shrub", "Palm", "Perennial", "Shade Tree", "Turfgrass", "Succulent", "Cactus", "Herb", "Bulb", "Vine/Vine-like"})
        Me.lbPlantType.Location = New System.Drawing.Point(0, 20)
        Me.lbPlantType.Size = New System.Drawing.Size(170, 344)
        Me.lbPlantType.Name = "lbPlantType"
        Me.lbPlantType.TabIndex = 106
        '
        'panelSoilPreference
        '
        Me.panelSoilPreference.Controls.Add(Me.Label35)
        Me.panelSoilPreference.Controls.Add(Me.lbSoilPreference)
        Me.panelSoilPreference.Location = New System.Drawing.Point(292, 30)
        Me.panelSoilPreference.Size = New System.Drawing.Size(166, 364)
        Me.panelSoilPreference.Name = "panelSoilPreference"
        Me.panelSoilPreference.TabIndex = 107
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(0, 0)
        Me.Label35.Size = New System.Drawing.Size(166, 20)
        Me.Label35.Name = "Label35"
        Me.Label35.TabIndex = 108
        Me.Label35.Text = "Soil Preference"
        '
        'lbSoilPreference
        '
        Me.lbSoilPreference.CheckOnClick = True
        Me.lbSoilPreference.Items.AddRange(New Object() {"Clay", "Silt", "Silty Clay", "Sandy Clay", "Loam", "Sandy", "Sandy Loam", "Humus", "Rich", "Average", "Poor", "Acidic", "Alkaline"})
        Me.lbSoilPreference.Location = New System.Drawing.Point(0, 20)
        Me.lbSoilPreference.Size = New System.Drawing.Size(166, 344)
        Me.lbSoilPreference.Name = "lbSoilPreference"
        Me.lbSoilPreference.TabIndex = 109
        '
        'SfPanel3
        '
        Me.SfPanel3.Controls.Add(Me.Panel7)
        Me.SfPanel3.Controls.Add(Me.Panel8)
        Me.SfPanel3.Controls.Add(Me.Panel10)
        Me.SfPanel3.Controls.Add(Me.Panel11)
        Me.SfPanel3.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel3.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel3.IsFixed = True
        Me.SfPanel3.TitleText = "Colors and Season"
        Me.SfPanel3.Location = New System.Drawing.Point(474, 162)
        Me.SfPanel3.Size = New System.Drawing.Size(458, 400)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.TabIndex = 110
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label34)
        Me.Panel7.Controls.Add(Me.lbFlowerColor)
        Me.Panel7.Location = New System.Drawing.Point(4, 30)
        Me.Panel7.Size = New System.Drawing.Size(110, 364)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.TabIndex = 111
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(0, 0)
        Me.Label34.Size = New System.Drawing.Size(110, 20)
        Me.Label34.Name = "Label34"
        Me.Label34.TabIndex = 112
        Me.Label34.Text = "Flower Color"
        '
        'lbFlowerColor
        '
        Me.lbFlowerColor.CheckOnClick = True
        Me.lbFlowerColor.Items.AddRange(New Object() {"Blue", "Magenta", "MultiColored", "Orange", "Pink", "Red", "Violet", "White", "Yellow", "Other"})
        Me.lbFlowerColor.Location = New System.Drawing.Point(0, 20)
        Me.lbFlowerColor.Size = New System.Drawing.Size(110, 344)
        Me.lbFlowerColor.Name = "lbFlowerColor"
        Me.lbFlowerColor.TabIndex = 113
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label33)
        Me.Panel8.Controls.Add(Me.lbFoliageColor)
        Me.Panel8.Location = New System.Drawing.Point(117, 30)
        Me.Panel8.Size = New System.Drawing.Size(110, 364)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.TabIndex = 114
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(0, 0)
        Me.Label33.Size = New System.Drawing.Size(110, 20)
        Me.Label33.Name = "Label33"
        Me.Label33.TabIndex = 115
        Me.Label33.Text = "Foliage Color"
        '
        'lbFoliageColor
        '
        Me.lbFoliageColor.CheckOnClick = True
        Me.lbFoliageColor.Items.AddRange(New Object() {"Brown", "Dark Green", "Gray", "Light Green", "Red", "Variegated", "Yellow", "Other"})
        Me.lbFoliageColor.Location = New System.Drawing.Point(0, 20)
        Me.lbFoliageColor.Size = New System.Drawing.Size(110, 344)
        Me.lbFoliageColor.Name = "lbFoliageColor"
        Me.lbFoliageColor.TabIndex = 116
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label30)
        Me.Panel10.Controls.Add(Me.lbFallColor)
        Me.Panel10.Location = New System.Drawing.Point(230, 30)
        Me.Panel10.Size = New System.Drawing.Size(110, 364)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.TabIndex = 117
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(0, 0)
        Me.Label30.Size = New System.Drawing.Size(110, 20)
        Me.Label30.Name = "Label30"
        Me.Label30.TabIndex = 118
        Me.Label30.Text = "Fall Color"
        '
        'lbFallColor
        '
        Me.lbFallColor.CheckOnClick = True
        Me.lbFallColor.Items.AddRange(New Object() {"Bronze", "Brown", "Gray", "Green", "Orange", "Red", "Yellow", "Other"})
        Me.lbFallColor.Location = New System.Drawing.Point(0, 20)
        Me.lbFallColor.Size = New System.Drawing.Size(110, 344)
        Me.lbFallColor.Name = "lbFallColor"
        Me.lbFallColor.TabIndex = 119
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Label29)
        Me.Panel11.Controls.Add(Me.lbFloweringSeason)
        Me.Panel11.Location = New System.Drawing.Point(343, 30)
        Me.Panel11.Size = New System.Drawing.Size(110, 364)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.TabIndex = 120
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(0, 0)
        Me.Label29.Size = New System.Drawing.Size(110, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.TabIndex = 121
        Me.Label29.Text = "Flowering Season"
        '
        'lbFloweringSeason
        '
        Me.lbFloweringSeason.CheckOnClick = True
        Me.lbFloweringSeason.Items.AddRange(New Object() {"None", "Spring", "Summer", "Fall", "Winter", "Annual"})
        Me.lbFloweringSeason.Location = New System.Drawing.Point(0, 20)
        Me.lbFloweringSeason.Size = New System.Drawing.Size(110, 344)
        Me.lbFloweringSeason.Name = "lbFloweringSeason"
        Me.lbFloweringSeason.TabIndex = 122
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(6, 568)
        Me.Label23.Size = New System.Drawing.Size(926, 21)
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 123
        Me.Label23.Text = "Each change is saved to the plant database at once."
        '
        'SfPanel6
        '
        Me.SfPanel6.Controls.Add(Me.picImage)
        Me.SfPanel6.Controls.Add(Me.Panel9)
        Me.SfPanel6.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel6.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel6.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel6.IsFixed = True
        Me.SfPanel6.TitleText = "Image"
        Me.SfPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel6.Name = "SfPanel6"
        Me.SfPanel6.TabIndex = 124
        '
        'picImage
        '
        Me.picImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage.Name = "picImage"
        Me.picImage.TabIndex = 125
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label22)
        Me.Panel9.Controls.Add(Me.txtImagePath)
        Me.Panel9.Controls.Add(Me.btnBrowse)
        Me.Panel9.Controls.Add(Me.btnImageDelete)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 27)
        Me.Panel9.Size = New System.Drawing.Size(926, 32)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.TabIndex = 126
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(4, 8)
        Me.Label22.Size = New System.Drawing.Size(40, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 127
        Me.Label22.Text = "File:"
        '
        'txtImagePath
        '
        Me.txtImagePath.ReadOnly = True
        Me.txtImagePath.Location = New System.Drawing.Point(46, 6)
        Me.txtImagePath.Size = New System.Drawing.Size(500, 21)
        Me.txtImagePath.Name = "txtImagePath"
        Me.txtImagePath.TabIndex = 128
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(552, 4)
        Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.TabIndex = 129
        Me.btnBrowse.Text = "Browse..."
        '
        'btnImageDelete
        '
        Me.btnImageDelete.Location = New System.Drawing.Point(636, 4)
        Me.btnImageDelete.Size = New System.Drawing.Size(80, 24)
        Me.btnImageDelete.Name = "btnImageDelete"
        Me.btnImageDelete.TabIndex = 130
        Me.btnImageDelete.Text = "Remove"
        '
        'sfPanelGeneralNotes
        '
        Me.sfPanelGeneralNotes.Controls.Add(Me.txtGeneralNotes)
        Me.sfPanelGeneralNotes.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelGeneralNotes.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfPanelGeneralNotes.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelGeneralNotes.IsFixed = True
        Me.sfPanelGeneralNotes.TitleText = "General Notes"
        Me.sfPanelGeneralNotes.Dock = System.Windows.Forms.DockStyle.Top
        Me.sfPanelGeneralNotes.Location = New System.Drawing.Point(0, 0)
        Me.sfPanelGeneralNotes.Size = New System.Drawing.Size(932, 220)
        Me.sfPanelGeneralNotes.Name = "sfPanelGeneralNotes"
        Me.sfPanelGeneralNotes.TabIndex = 131
        '
        'txtGeneralNotes
        '
        Me.txtGeneralNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtGeneralNotes.Multiline = True
        Me.txtGeneralNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtGeneralNotes.Name = "txtGeneralNotes"
        Me.txtGeneralNotes.TabIndex = 132
        '
        'Label47
        '
        Me.Label47.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label47.Location = New System.Drawing.Point(0, 552)
        Me.Label47.Size = New System.Drawing.Size(932, 22)
        Me.Label47.Name = "Label47"
        Me.Label47.TabIndex = 133
        Me.Label47.Text = "The notes and the image are printed on the plant care report."
        '
        'CsPlantsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1200, 640)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.panelLeft)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.Name = "CsPlantsForm"
        Me.Text = "Plants"
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sfPanelGeneralNotes.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.SfPanel6.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.panelSoilPreference.ResumeLayout(False)
        Me.panelPlantType.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.sfSpeciesData.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.sfPanelFill.ResumeLayout(False)
        Me.sfPanelArea.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.sfPanelSymbol.ResumeLayout(False)
        Me.SfPanel4.ResumeLayout(False)
        Me.sfPanelName.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PanelFilter.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.panelLeft.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
