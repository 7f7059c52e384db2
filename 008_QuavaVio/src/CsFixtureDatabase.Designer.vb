Partial Class CsFixtureDatabase
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsFixtureDatabase))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.sfPanelCategories = New SF_Panel.SFPanel()
        Me.btnAddCategory = New System.Windows.Forms.Button()
        Me.btnDeleteCategory = New System.Windows.Forms.Button()
        Me.cmbCategories = New System.Windows.Forms.ComboBox()
        Me.btnRenameCategory = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbManufacturers = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnLampDatabase = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button4 = New System.Windows.Forms.Button()
        Me.sfPanelFixtures = New SF_Panel.SFPanel()
        Me.dgFixtureBases = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAddBaseFixture = New System.Windows.Forms.Button()
        Me.btnDeleteBaseFixture = New System.Windows.Forms.Button()
        Me.sfPanelFixtureConfigurations = New SF_Panel.SFPanel()
        Me.btnAddFixtureList = New System.Windows.Forms.Button()
        Me.dgFixtures = New System.Windows.Forms.DataGridView()
        Me.FixtureConfigurationPartNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Lamp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.btnAddFixture = New System.Windows.Forms.Button()
        Me.btnDeleteFixture = New System.Windows.Forms.Button()
        Me.sfPanelLamps = New SF_Panel.SFPanel()
        Me.dgLamps = New System.Windows.Forms.DataGridView()
        Me.PartNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Wattage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Voltage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAddLamp = New System.Windows.Forms.Button()
        Me.btnDeleteLamp = New System.Windows.Forms.Button()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.sfPanelSymbol = New SF_Panel.SFPanel()
        Me.symbolBrowser = New CsSymbolBrowser()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.btnRenameManufacturer = New System.Windows.Forms.Button()
        Me.btnDeleteManufacturer = New System.Windows.Forms.Button()
        Me.btnAddManufacturer = New System.Windows.Forms.Button()
        Me.sfPanelCategories.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.sfPanelFixtures.SuspendLayout()
        CType(Me.dgFixtureBases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sfPanelFixtureConfigurations.SuspendLayout()
        CType(Me.dgFixtures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sfPanelLamps.SuspendLayout()
        CType(Me.dgLamps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.sfPanelSymbol.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'sfPanelCategories
        '
        Me.sfPanelCategories.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelCategories.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelCategories.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelCategories.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelCategories.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelCategories.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelCategories.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelCategories.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelCategories.BodyBorderSize = 0!
        Me.sfPanelCategories.BodyBorderTopLeftRadius = 0R
        Me.sfPanelCategories.BodyBorderTopRightRadius = 0R
        Me.sfPanelCategories.Collapsed = False
        Me.sfPanelCategories.Controls.Add(Me.btnAddCategory)
        Me.sfPanelCategories.Controls.Add(Me.btnDeleteCategory)
        Me.sfPanelCategories.Controls.Add(Me.cmbCategories)
        Me.sfPanelCategories.Controls.Add(Me.btnRenameCategory)
        Me.sfPanelCategories.Controls.Add(Me.Label1)
        Me.sfPanelCategories.Dock = System.Windows.Forms.DockStyle.Top
        Me.sfPanelCategories.Enabled = False
        Me.sfPanelCategories.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelCategories.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelCategories.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelCategories.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelCategories.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelCategories.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelCategories.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelCategories.HeaderBorderSize = 1.0!
        Me.sfPanelCategories.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelCategories.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelCategories.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelCategories.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelCategories.HeaderFontShadow = False
        Me.sfPanelCategories.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelCategories.IsFixed = True
        Me.sfPanelCategories.Location = New System.Drawing.Point(6, 6)
        Me.sfPanelCategories.Margin = New System.Windows.Forms.Padding(0)
        Me.sfPanelCategories.Name = "sfPanelCategories"
        Me.sfPanelCategories.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.sfPanelCategories.Size = New System.Drawing.Size(665, 66)
        Me.sfPanelCategories.TabIndex = 0
        Me.sfPanelCategories.Tag = Nothing
        Me.sfPanelCategories.Text = "SfPanel1"
        Me.sfPanelCategories.TitleText = "Fixture Categories"
        '
        'btnAddCategory
        '
        Me.btnAddCategory.BackColor = System.Drawing.Color.Transparent
        Me.btnAddCategory.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddCategory.ForeColor = System.Drawing.Color.Black
        Me.btnAddCategory.Image = CType(resources.GetObject("btnAddCategory.Image"), System.Drawing.Image)
        Me.btnAddCategory.Location = New System.Drawing.Point(396, 32)
        Me.btnAddCategory.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddCategory.Name = "btnAddCategory"
        Me.btnAddCategory.Size = New System.Drawing.Size(26, 26)
        Me.btnAddCategory.TabIndex = 2
        Me.btnAddCategory.UseVisualStyleBackColor = False
        '
        'btnDeleteCategory
        '
        Me.btnDeleteCategory.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteCategory.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteCategory.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteCategory.Image = CType(resources.GetObject("btnDeleteCategory.Image"), System.Drawing.Image)
        Me.btnDeleteCategory.Location = New System.Drawing.Point(421, 32)
        Me.btnDeleteCategory.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteCategory.Name = "btnDeleteCategory"
        Me.btnDeleteCategory.Size = New System.Drawing.Size(26, 26)
        Me.btnDeleteCategory.TabIndex = 3
        Me.btnDeleteCategory.UseVisualStyleBackColor = False
        '
        'cmbCategories
        '
        Me.cmbCategories.DisplayMember = "Text"
        Me.cmbCategories.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategories.FormattingEnabled = True
        Me.cmbCategories.Items.AddRange(New Object() {"Turf Sprays", "Shrub Sprays", "Shrub Risers", "Turf Rotors", "Shrub Rotors", "Bubblers", "Low Volume", "Golf"})
        Me.cmbCategories.Location = New System.Drawing.Point(165, 32)
        Me.cmbCategories.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbCategories.Name = "cmbCategories"
        Me.cmbCategories.Size = New System.Drawing.Size(230, 24)
        Me.cmbCategories.TabIndex = 1
        Me.cmbCategories.ValueMember = "Value"
        '
        'btnRenameCategory
        '
        Me.btnRenameCategory.BackColor = System.Drawing.Color.Transparent
        Me.btnRenameCategory.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameCategory.ForeColor = System.Drawing.Color.Black
        Me.btnRenameCategory.Image = CType(resources.GetObject("btnRenameCategory.Image"), System.Drawing.Image)
        Me.btnRenameCategory.Location = New System.Drawing.Point(446, 32)
        Me.btnRenameCategory.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRenameCategory.Name = "btnRenameCategory"
        Me.btnRenameCategory.Size = New System.Drawing.Size(26, 26)
        Me.btnRenameCategory.TabIndex = 4
        Me.btnRenameCategory.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 35)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Categories:"
        '
        'cmbManufacturers
        '
        Me.cmbManufacturers.DisplayMember = "Text"
        Me.cmbManufacturers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbManufacturers.FormattingEnabled = True
        Me.cmbManufacturers.Location = New System.Drawing.Point(171, 35)
        Me.cmbManufacturers.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbManufacturers.Name = "cmbManufacturers"
        Me.cmbManufacturers.Size = New System.Drawing.Size(230, 24)
        Me.cmbManufacturers.TabIndex = 1
        Me.cmbManufacturers.ValueMember = "Value"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 38)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Manufacturer:"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.btnOK)
        Me.Panel3.Controls.Add(Me.btnClose)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 613)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(685, 39)
        Me.Panel3.TabIndex = 37
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(485, 4)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(94, 30)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "&OK"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(586, 4)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 30)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "&Close"
        '
        'btnLampDatabase
        '
        Me.btnLampDatabase.BackColor = System.Drawing.Color.Transparent
        Me.btnLampDatabase.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLampDatabase.ForeColor = System.Drawing.Color.Black
        Me.btnLampDatabase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLampDatabase.Location = New System.Drawing.Point(233, 0)
        Me.btnLampDatabase.Name = "btnLampDatabase"
        Me.btnLampDatabase.Size = New System.Drawing.Size(105, 21)
        Me.btnLampDatabase.TabIndex = 37
        Me.btnLampDatabase.Text = "Select/Edit Lamps"
        Me.btnLampDatabase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLampDatabase.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(198, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 20)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Color:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(5, 27)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 20)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Symbol:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(0, 25)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(807, 115)
        Me.ListView2.TabIndex = 1
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Description"
        Me.ColumnHeader5.Width = 200
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Wattage"
        Me.ColumnHeader6.Width = 55
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Transparent
        Me.Button4.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.Black
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.Location = New System.Drawing.Point(233, 0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(105, 21)
        Me.Button4.TabIndex = 37
        Me.Button4.Text = "Select/Edit Lamps"
        Me.Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button4.UseVisualStyleBackColor = False
        '
        'sfPanelFixtures
        '
        Me.sfPanelFixtures.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelFixtures.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelFixtures.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelFixtures.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelFixtures.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelFixtures.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelFixtures.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelFixtures.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelFixtures.BodyBorderSize = 0!
        Me.sfPanelFixtures.BodyBorderTopLeftRadius = 0R
        Me.sfPanelFixtures.BodyBorderTopRightRadius = 0R
        Me.sfPanelFixtures.Collapsed = False
        Me.sfPanelFixtures.Controls.Add(Me.dgFixtureBases)
        Me.sfPanelFixtures.Controls.Add(Me.btnAddBaseFixture)
        Me.sfPanelFixtures.Controls.Add(Me.btnDeleteBaseFixture)
        Me.sfPanelFixtures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfPanelFixtures.Enabled = False
        Me.sfPanelFixtures.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelFixtures.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelFixtures.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelFixtures.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelFixtures.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelFixtures.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelFixtures.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelFixtures.HeaderBorderSize = 1.0!
        Me.sfPanelFixtures.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelFixtures.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelFixtures.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelFixtures.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelFixtures.HeaderFontShadow = False
        Me.sfPanelFixtures.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelFixtures.IsFixed = True
        Me.sfPanelFixtures.Location = New System.Drawing.Point(0, 0)
        Me.sfPanelFixtures.Margin = New System.Windows.Forms.Padding(0)
        Me.sfPanelFixtures.Name = "sfPanelFixtures"
        Me.sfPanelFixtures.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.sfPanelFixtures.Size = New System.Drawing.Size(665, 152)
        Me.sfPanelFixtures.TabIndex = 0
        Me.sfPanelFixtures.Tag = Nothing
        Me.sfPanelFixtures.Text = "SfPanel2"
        Me.sfPanelFixtures.TitleText = "Fixtures"
        '
        'dgFixtureBases
        '
        Me.dgFixtureBases.AllowUserToAddRows = False
        Me.dgFixtureBases.AllowUserToDeleteRows = False
        Me.dgFixtureBases.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        Me.dgFixtureBases.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgFixtureBases.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgFixtureBases.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgFixtureBases.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFixtureBases.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.dgFixtureBases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgFixtureBases.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgFixtureBases.GridColor = System.Drawing.Color.LightGray
        Me.dgFixtureBases.Location = New System.Drawing.Point(0, 34)
        Me.dgFixtureBases.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgFixtureBases.MultiSelect = False
        Me.dgFixtureBases.Name = "dgFixtureBases"
        Me.dgFixtureBases.RowHeadersVisible = False
        Me.dgFixtureBases.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgFixtureBases.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgFixtureBases.Size = New System.Drawing.Size(665, 118)
        Me.dgFixtureBases.TabIndex = 0
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Part Number"
        Me.DataGridViewTextBoxColumn1.MaxInputLength = 100
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.NullValue = Nothing
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn2.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn2.MaxInputLength = 255
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'btnAddBaseFixture
        '
        Me.btnAddBaseFixture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddBaseFixture.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddBaseFixture.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddBaseFixture.ForeColor = System.Drawing.Color.Black
        Me.btnAddBaseFixture.Image = CType(resources.GetObject("btnAddBaseFixture.Image"), System.Drawing.Image)
        Me.btnAddBaseFixture.Location = New System.Drawing.Point(603, 0)
        Me.btnAddBaseFixture.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddBaseFixture.Name = "btnAddBaseFixture"
        Me.btnAddBaseFixture.Size = New System.Drawing.Size(26, 26)
        Me.btnAddBaseFixture.TabIndex = 1
        Me.btnAddBaseFixture.UseVisualStyleBackColor = False
        '
        'btnDeleteBaseFixture
        '
        Me.btnDeleteBaseFixture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteBaseFixture.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteBaseFixture.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteBaseFixture.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteBaseFixture.Image = CType(resources.GetObject("btnDeleteBaseFixture.Image"), System.Drawing.Image)
        Me.btnDeleteBaseFixture.Location = New System.Drawing.Point(628, 0)
        Me.btnDeleteBaseFixture.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteBaseFixture.Name = "btnDeleteBaseFixture"
        Me.btnDeleteBaseFixture.Size = New System.Drawing.Size(26, 26)
        Me.btnDeleteBaseFixture.TabIndex = 53
        Me.btnDeleteBaseFixture.UseVisualStyleBackColor = False
        '
        'sfPanelFixtureConfigurations
        '
        Me.sfPanelFixtureConfigurations.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelFixtureConfigurations.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelFixtureConfigurations.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelFixtureConfigurations.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelFixtureConfigurations.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelFixtureConfigurations.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelFixtureConfigurations.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelFixtureConfigurations.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelFixtureConfigurations.BodyBorderSize = 0!
        Me.sfPanelFixtureConfigurations.BodyBorderTopLeftRadius = 0R
        Me.sfPanelFixtureConfigurations.BodyBorderTopRightRadius = 0R
        Me.sfPanelFixtureConfigurations.Collapsed = False
        Me.sfPanelFixtureConfigurations.Controls.Add(Me.btnAddFixtureList)
        Me.sfPanelFixtureConfigurations.Controls.Add(Me.dgFixtures)
        Me.sfPanelFixtureConfigurations.Controls.Add(Me.btnAddFixture)
        Me.sfPanelFixtureConfigurations.Controls.Add(Me.btnDeleteFixture)
        Me.sfPanelFixtureConfigurations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfPanelFixtureConfigurations.Enabled = False
        Me.sfPanelFixtureConfigurations.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelFixtureConfigurations.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelFixtureConfigurations.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelFixtureConfigurations.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelFixtureConfigurations.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelFixtureConfigurations.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelFixtureConfigurations.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelFixtureConfigurations.HeaderBorderSize = 1.0!
        Me.sfPanelFixtureConfigurations.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelFixtureConfigurations.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelFixtureConfigurations.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelFixtureConfigurations.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelFixtureConfigurations.HeaderFontShadow = False
        Me.sfPanelFixtureConfigurations.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelFixtureConfigurations.IsFixed = True
        Me.sfPanelFixtureConfigurations.Location = New System.Drawing.Point(0, 152)
        Me.sfPanelFixtureConfigurations.Margin = New System.Windows.Forms.Padding(0)
        Me.sfPanelFixtureConfigurations.Name = "sfPanelFixtureConfigurations"
        Me.sfPanelFixtureConfigurations.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.sfPanelFixtureConfigurations.Size = New System.Drawing.Size(665, 152)
        Me.sfPanelFixtureConfigurations.TabIndex = 1
        Me.sfPanelFixtureConfigurations.Tag = Nothing
        Me.sfPanelFixtureConfigurations.Text = "SfPanel2"
        Me.sfPanelFixtureConfigurations.TitleText = "Fixture Configurations"
        '
        'btnAddFixtureList
        '
        Me.btnAddFixtureList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFixtureList.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddFixtureList.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddFixtureList.ForeColor = System.Drawing.Color.Black
        Me.btnAddFixtureList.Image = CType(resources.GetObject("btnAddFixtureList.Image"), System.Drawing.Image)
        Me.btnAddFixtureList.Location = New System.Drawing.Point(568, 0)
        Me.btnAddFixtureList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddFixtureList.Name = "btnAddFixtureList"
        Me.btnAddFixtureList.Size = New System.Drawing.Size(26, 26)
        Me.btnAddFixtureList.TabIndex = 1
        Me.btnAddFixtureList.UseVisualStyleBackColor = False
        '
        'dgFixtures
        '
        Me.dgFixtures.AllowUserToAddRows = False
        Me.dgFixtures.AllowUserToDeleteRows = False
        Me.dgFixtures.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgFixtures.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgFixtures.BackgroundColor = System.Drawing.Color.White
        Me.dgFixtures.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgFixtures.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgFixtures.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFixtures.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FixtureConfigurationPartNumber, Me.DataGridViewTextBoxColumn3, Me.Column1, Me.Column2, Me.Lamp, Me.Column3})
        Me.dgFixtures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgFixtures.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgFixtures.GridColor = System.Drawing.Color.LightGray
        Me.dgFixtures.Location = New System.Drawing.Point(0, 34)
        Me.dgFixtures.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgFixtures.Name = "dgFixtures"
        Me.dgFixtures.RowHeadersVisible = False
        Me.dgFixtures.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgFixtures.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgFixtures.Size = New System.Drawing.Size(665, 118)
        Me.dgFixtures.TabIndex = 0
        '
        'FixtureConfigurationPartNumber
        '
        Me.FixtureConfigurationPartNumber.HeaderText = "Part Number"
        Me.FixtureConfigurationPartNumber.MaxInputLength = 100
        Me.FixtureConfigurationPartNumber.Name = "FixtureConfigurationPartNumber"
        Me.FixtureConfigurationPartNumber.Width = 120
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.NullValue = Nothing
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn3.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn3.MaxInputLength = 255
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'Column1
        '
        Me.Column1.HeaderText = "# Lamps"
        Me.Column1.MaxInputLength = 2
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 50
        '
        'Column2
        '
        Me.Column2.HeaderText = "Lamp Included"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 50
        '
        'Lamp
        '
        Me.Lamp.HeaderText = "Lamp"
        Me.Lamp.MaxInputLength = 100
        Me.Lamp.Name = "Lamp"
        Me.Lamp.ReadOnly = True
        Me.Lamp.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column3
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle7.NullValue = CType(resources.GetObject("DataGridViewCellStyle7.NullValue"), Object)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column3.HeaderText = ""
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column3.Width = 16
        '
        'btnAddFixture
        '
        Me.btnAddFixture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFixture.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddFixture.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddFixture.ForeColor = System.Drawing.Color.Black
        Me.btnAddFixture.Image = CType(resources.GetObject("btnAddFixture.Image"), System.Drawing.Image)
        Me.btnAddFixture.Location = New System.Drawing.Point(603, 0)
        Me.btnAddFixture.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddFixture.Name = "btnAddFixture"
        Me.btnAddFixture.Size = New System.Drawing.Size(26, 26)
        Me.btnAddFixture.TabIndex = 2
        Me.btnAddFixture.UseVisualStyleBackColor = False
        '
        'btnDeleteFixture
        '
        Me.btnDeleteFixture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteFixture.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteFixture.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteFixture.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteFixture.Image = CType(resources.GetObject("btnDeleteFixture.Image"), System.Drawing.Image)
        Me.btnDeleteFixture.Location = New System.Drawing.Point(628, 0)
        Me.btnDeleteFixture.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteFixture.Name = "btnDeleteFixture"
        Me.btnDeleteFixture.Size = New System.Drawing.Size(26, 26)
        Me.btnDeleteFixture.TabIndex = 53
        Me.btnDeleteFixture.UseVisualStyleBackColor = False
        '
        'sfPanelLamps
        '
        Me.sfPanelLamps.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelLamps.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelLamps.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelLamps.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelLamps.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelLamps.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelLamps.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelLamps.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelLamps.BodyBorderSize = 0!
        Me.sfPanelLamps.BodyBorderTopLeftRadius = 0R
        Me.sfPanelLamps.BodyBorderTopRightRadius = 0R
        Me.sfPanelLamps.Collapsed = False
        Me.sfPanelLamps.Controls.Add(Me.dgLamps)
        Me.sfPanelLamps.Controls.Add(Me.btnAddLamp)
        Me.sfPanelLamps.Controls.Add(Me.btnDeleteLamp)
        Me.sfPanelLamps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfPanelLamps.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelLamps.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelLamps.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelLamps.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelLamps.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelLamps.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelLamps.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelLamps.HeaderBorderSize = 1.0!
        Me.sfPanelLamps.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelLamps.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelLamps.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelLamps.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelLamps.HeaderFontShadow = False
        Me.sfPanelLamps.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelLamps.IsFixed = True
        Me.sfPanelLamps.Location = New System.Drawing.Point(6, 6)
        Me.sfPanelLamps.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.sfPanelLamps.Name = "sfPanelLamps"
        Me.sfPanelLamps.Padding = New System.Windows.Forms.Padding(1, 28, 1, 1)
        Me.sfPanelLamps.Size = New System.Drawing.Size(665, 507)
        Me.sfPanelLamps.TabIndex = 40
        Me.sfPanelLamps.Tag = Nothing
        Me.sfPanelLamps.Text = "SfPanel3"
        Me.sfPanelLamps.TitleText = "Lamps"
        '
        'dgLamps
        '
        Me.dgLamps.AllowUserToAddRows = False
        Me.dgLamps.AllowUserToDeleteRows = False
        Me.dgLamps.AllowUserToResizeRows = False
        Me.dgLamps.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLamps.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgLamps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLamps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PartNumber, Me.Description, Me.Wattage, Me.Voltage})
        Me.dgLamps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLamps.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgLamps.GridColor = System.Drawing.Color.LightGray
        Me.dgLamps.Location = New System.Drawing.Point(1, 28)
        Me.dgLamps.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgLamps.MultiSelect = False
        Me.dgLamps.Name = "dgLamps"
        Me.dgLamps.RowHeadersVisible = False
        Me.dgLamps.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgLamps.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLamps.Size = New System.Drawing.Size(663, 478)
        Me.dgLamps.TabIndex = 53
        '
        'PartNumber
        '
        Me.PartNumber.HeaderText = "Part Number"
        Me.PartNumber.Name = "PartNumber"
        Me.PartNumber.Width = 160
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.NullValue = Nothing
        Me.Description.DefaultCellStyle = DataGridViewCellStyle9
        Me.Description.HeaderText = "Description"
        Me.Description.MaxInputLength = 255
        Me.Description.Name = "Description"
        '
        'Wattage
        '
        DataGridViewCellStyle10.Format = "N0"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.Wattage.DefaultCellStyle = DataGridViewCellStyle10
        Me.Wattage.HeaderText = "Watts"
        Me.Wattage.MaxInputLength = 5
        Me.Wattage.Name = "Wattage"
        Me.Wattage.Width = 80
        '
        'Voltage
        '
        Me.Voltage.HeaderText = "Voltage"
        Me.Voltage.Name = "Voltage"
        Me.Voltage.Width = 80
        '
        'btnAddLamp
        '
        Me.btnAddLamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddLamp.AutoSize = True
        Me.btnAddLamp.BackColor = System.Drawing.Color.Transparent
        Me.btnAddLamp.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddLamp.ForeColor = System.Drawing.Color.Black
        Me.btnAddLamp.Image = CType(resources.GetObject("btnAddLamp.Image"), System.Drawing.Image)
        Me.btnAddLamp.Location = New System.Drawing.Point(602, 0)
        Me.btnAddLamp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddLamp.Name = "btnAddLamp"
        Me.btnAddLamp.Size = New System.Drawing.Size(28, 28)
        Me.btnAddLamp.TabIndex = 49
        Me.btnAddLamp.UseVisualStyleBackColor = False
        '
        'btnDeleteLamp
        '
        Me.btnDeleteLamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteLamp.AutoSize = True
        Me.btnDeleteLamp.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteLamp.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteLamp.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteLamp.Image = CType(resources.GetObject("btnDeleteLamp.Image"), System.Drawing.Image)
        Me.btnDeleteLamp.Location = New System.Drawing.Point(627, 0)
        Me.btnDeleteLamp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteLamp.Name = "btnDeleteLamp"
        Me.btnDeleteLamp.Size = New System.Drawing.Size(28, 28)
        Me.btnDeleteLamp.TabIndex = 50
        Me.btnDeleteLamp.UseVisualStyleBackColor = False
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 66)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(20, 3)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(685, 547)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Controls.Add(Me.sfPanelSymbol)
        Me.TabPage1.Controls.Add(Me.sfPanelCategories)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.TabPage1.Size = New System.Drawing.Size(677, 518)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Fixtures"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.sfPanelFixtureConfigurations, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.sfPanelFixtures, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 72)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(665, 304)
        Me.TableLayoutPanel1.TabIndex = 34
        '
        'sfPanelSymbol
        '
        Me.sfPanelSymbol.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelSymbol.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelSymbol.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelSymbol.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelSymbol.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelSymbol.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelSymbol.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelSymbol.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelSymbol.BodyBorderSize = 0!
        Me.sfPanelSymbol.BodyBorderTopLeftRadius = 0R
        Me.sfPanelSymbol.BodyBorderTopRightRadius = 0R
        Me.sfPanelSymbol.Collapsed = False
        Me.sfPanelSymbol.Controls.Add(Me.symbolBrowser)
        Me.sfPanelSymbol.Controls.Add(Me.lblColor)
        Me.sfPanelSymbol.Controls.Add(Me.Label4)
        Me.sfPanelSymbol.Controls.Add(Me.Label5)
        Me.sfPanelSymbol.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sfPanelSymbol.Enabled = False
        Me.sfPanelSymbol.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelSymbol.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelSymbol.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelSymbol.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelSymbol.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelSymbol.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelSymbol.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelSymbol.HeaderBorderSize = 1.0!
        Me.sfPanelSymbol.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelSymbol.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelSymbol.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelSymbol.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelSymbol.HeaderFontShadow = False
        Me.sfPanelSymbol.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelSymbol.IsFixed = False
        Me.sfPanelSymbol.Location = New System.Drawing.Point(6, 376)
        Me.sfPanelSymbol.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.sfPanelSymbol.Name = "sfPanelSymbol"
        Me.sfPanelSymbol.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.sfPanelSymbol.Size = New System.Drawing.Size(665, 136)
        Me.sfPanelSymbol.TabIndex = 1
        Me.sfPanelSymbol.Tag = Nothing
        Me.sfPanelSymbol.Text = "SfPanel4"
        Me.sfPanelSymbol.TitleText = "Symbol Settings"
        '
        'symbolBrowser
        '
        Me.symbolBrowser.BackColor = System.Drawing.Color.SteelBlue
        Me.symbolBrowser.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.symbolBrowser.Location = New System.Drawing.Point(71, 34)
        Me.symbolBrowser.Margin = New System.Windows.Forms.Padding(8, 8, 8, 8)
        Me.symbolBrowser.Name = "symbolBrowser"
        Me.symbolBrowser.Padding = New System.Windows.Forms.Padding(1)
        Me.symbolBrowser.Size = New System.Drawing.Size(136, 94)
        Me.symbolBrowser.Symbol = ""
        Me.symbolBrowser.SymbolPath = ""
        Me.symbolBrowser.TabIndex = 1
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.Location = New System.Drawing.Point(285, 34)
        Me.lblColor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(68, 24)
        Me.lblColor.TabIndex = 3
        Me.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(222, 38)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 25)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Color:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 38)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 25)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Symbol:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.sfPanelLamps)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.TabPage2.Size = New System.Drawing.Size(677, 519)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Lamps"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel2.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel2.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel2.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.BodyBorderSize = 0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.Label2)
        Me.SfPanel2.Controls.Add(Me.cmbManufacturers)
        Me.SfPanel2.Controls.Add(Me.btnRenameManufacturer)
        Me.SfPanel2.Controls.Add(Me.btnDeleteManufacturer)
        Me.SfPanel2.Controls.Add(Me.btnAddManufacturer)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel2.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel2.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel2.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderBorderSize = 1.0!
        Me.SfPanel2.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel2.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel2.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.HeaderFontShadow = False
        Me.SfPanel2.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(685, 66)
        Me.SfPanel2.TabIndex = 0
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Lighting Manufacturers"
        '
        'btnRenameManufacturer
        '
        Me.btnRenameManufacturer.BackColor = System.Drawing.Color.Transparent
        Me.btnRenameManufacturer.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameManufacturer.ForeColor = System.Drawing.Color.Black
        Me.btnRenameManufacturer.Image = CType(resources.GetObject("btnRenameManufacturer.Image"), System.Drawing.Image)
        Me.btnRenameManufacturer.Location = New System.Drawing.Point(455, 35)
        Me.btnRenameManufacturer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRenameManufacturer.Name = "btnRenameManufacturer"
        Me.btnRenameManufacturer.Size = New System.Drawing.Size(26, 26)
        Me.btnRenameManufacturer.TabIndex = 4
        Me.btnRenameManufacturer.UseVisualStyleBackColor = False
        '
        'btnDeleteManufacturer
        '
        Me.btnDeleteManufacturer.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteManufacturer.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteManufacturer.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteManufacturer.Image = CType(resources.GetObject("btnDeleteManufacturer.Image"), System.Drawing.Image)
        Me.btnDeleteManufacturer.Location = New System.Drawing.Point(429, 35)
        Me.btnDeleteManufacturer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteManufacturer.Name = "btnDeleteManufacturer"
        Me.btnDeleteManufacturer.Size = New System.Drawing.Size(26, 26)
        Me.btnDeleteManufacturer.TabIndex = 3
        Me.btnDeleteManufacturer.UseVisualStyleBackColor = False
        '
        'btnAddManufacturer
        '
        Me.btnAddManufacturer.BackColor = System.Drawing.Color.Transparent
        Me.btnAddManufacturer.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddManufacturer.ForeColor = System.Drawing.Color.Black
        Me.btnAddManufacturer.Image = CType(resources.GetObject("btnAddManufacturer.Image"), System.Drawing.Image)
        Me.btnAddManufacturer.Location = New System.Drawing.Point(402, 35)
        Me.btnAddManufacturer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddManufacturer.Name = "btnAddManufacturer"
        Me.btnAddManufacturer.Size = New System.Drawing.Size(26, 26)
        Me.btnAddManufacturer.TabIndex = 2
        Me.btnAddManufacturer.UseVisualStyleBackColor = False
        '
        'CsFixtureDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(685, 652)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(989, 2468)
        Me.MinimumSize = New System.Drawing.Size(614, 667)
        Me.Name = "CsFixtureDatabase"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Fixture Placement"
        Me.TopMost = True
        Me.sfPanelCategories.ResumeLayout(False)
        Me.sfPanelCategories.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.sfPanelFixtures.ResumeLayout(False)
        CType(Me.dgFixtureBases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sfPanelFixtureConfigurations.ResumeLayout(False)
        CType(Me.dgFixtures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sfPanelLamps.ResumeLayout(False)
        Me.sfPanelLamps.PerformLayout()
        CType(Me.dgLamps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.sfPanelSymbol.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
