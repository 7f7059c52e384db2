''' <summary>
''' The DWG import dialog's controls: the drawing preview with its view tools, and beside it the
''' units (simple or wizard), paper and scale, paper position, and the layer and area lists.
''' </summary>
Partial Public Class CsImportDwg

    ''' <summary>Where the pointer went down on the preview canvas, for panning.</summary>
    Private mPointScreen As System.Windows.Point

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusX = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusY = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panelPreview = New System.Windows.Forms.Panel()
        Me.ElementHostMain = New System.Windows.Forms.Integration.ElementHost()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsBtnZoomPaper = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnZoomExtents = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnMeasure = New System.Windows.Forms.ToolStripButton()
        Me.lblWorldCoords = New System.Windows.Forms.Label()
        Me.btnFocus = New System.Windows.Forms.Button()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageLayers = New System.Windows.Forms.TabPage()
        Me.TabPageEntityLocator = New System.Windows.Forms.TabPage()
        Me.dgLayers = New System.Windows.Forms.DataGridView()
        Me.ColVisible = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colLayerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgGroups = New System.Windows.Forms.DataGridView()
        Me.NumberOfEntities = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Location = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Size = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Delete = New System.Windows.Forms.DataGridViewImageColumn()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtOffsetX = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtOffsetY = New System.Windows.Forms.TextBox()
        Me.picBtnMovePaper = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.picBtnPaper = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbPaperUnits = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPaperBorder = New System.Windows.Forms.TextBox()
        Me.lblPaperBorderUnits = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.picButtonOrientationPortrait = New System.Windows.Forms.PictureBox()
        Me.picButtonOrientationLandscape = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbScale = New System.Windows.Forms.ComboBox()
        Me.txtScaleOutput = New System.Windows.Forms.TextBox()
        Me.lblPaperUnits = New System.Windows.Forms.Label()
        Me.txtScaleUnits = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.sfPanelUnitInterfaceWizard = New SF_Panel.SFPanel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnMeasure = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblDwgUnits = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmbDwgUnits = New System.Windows.Forms.ComboBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbIxrorioUnits = New System.Windows.Forms.ComboBox()
        Me.btnHideWizard = New System.Windows.Forms.Button()
        Me.sfPanelUnitInterfaceSimple = New SF_Panel.SFPanel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cmbDwgUnits2 = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmbIxrorioUnits2 = New System.Windows.Forms.ComboBox()
        Me.btnShowWizard = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SfPanel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.panelPreview.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageLayers.SuspendLayout()
        Me.TabPageEntityLocator.SuspendLayout()
        CType(Me.dgLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SfPanel4.SuspendLayout()
        CType(Me.picBtnMovePaper, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SfPanel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.picBtnPaper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picButtonOrientationPortrait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picButtonOrientationLandscape, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sfPanelUnitInterfaceWizard.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.sfPanelUnitInterfaceSimple.SuspendLayout()
        Me.SuspendLayout()
        '
        'ixrorioHelp
        '
        '
        'SfPanel3
        '
        Me.SfPanel3.Controls.Add(Me.panelPreview)
        Me.SfPanel3.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel3.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel3.IsFixed = True
        Me.SfPanel3.TitleText = "Drawing Preview"
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SfPanel1)
        Me.Panel1.Controls.Add(Me.SfPanel4)
        Me.Panel1.Controls.Add(Me.SfPanel2)
        Me.Panel1.Controls.Add(Me.sfPanelUnitInterfaceWizard)
        Me.Panel1.Controls.Add(Me.sfPanelUnitInterfaceSimple)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(760, 0)
        Me.Panel1.Size = New System.Drawing.Size(340, 636)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnImport)
        Me.Panel2.Controls.Add(Me.btnClose)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 636)
        Me.Panel2.Size = New System.Drawing.Size(1100, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.TabIndex = 3
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.statusX, Me.ToolStripStatusLabel2, Me.statusY})
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.TabIndex = 4
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Text = "X:"
        '
        'statusX
        '
        Me.statusX.Name = "statusX"
        Me.statusX.Text = "0"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Text = "Y:"
        '
        'statusY
        '
        Me.statusY.Name = "statusY"
        Me.statusY.Text = "0"
        '
        'panelPreview
        '
        Me.panelPreview.Controls.Add(Me.ElementHostMain)
        Me.panelPreview.Controls.Add(Me.tsMain)
        Me.panelPreview.Controls.Add(Me.lblWorldCoords)
        Me.panelPreview.Controls.Add(Me.btnFocus)
        Me.panelPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPreview.Name = "panelPreview"
        Me.panelPreview.TabIndex = 9
        '
        'ElementHostMain
        '
        Me.ElementHostMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementHostMain.Child = Nothing
        Me.ElementHostMain.Name = "ElementHostMain"
        Me.ElementHostMain.TabIndex = 10
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tsBtnZoomPaper, Me.tsBtnZoomExtents, Me.ToolStripSeparator1, Me.tsBtnMeasure})
        Me.tsMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tsMain.Name = "tsMain"
        Me.tsMain.TabIndex = 11
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Text = "View:"
        '
        'tsBtnZoomPaper
        '
        Me.tsBtnZoomPaper.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnZoomPaper.Name = "tsBtnZoomPaper"
        Me.tsBtnZoomPaper.Text = "Zoom Paper"
        '
        'tsBtnZoomExtents
        '
        Me.tsBtnZoomExtents.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnZoomExtents.Name = "tsBtnZoomExtents"
        Me.tsBtnZoomExtents.Text = "Zoom Extents"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'tsBtnMeasure
        '
        Me.tsBtnMeasure.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnMeasure.Name = "tsBtnMeasure"
        Me.tsBtnMeasure.Text = "Measure"
        '
        'lblWorldCoords
        '
        Me.lblWorldCoords.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblWorldCoords.Location = New System.Drawing.Point(0, 590)
        Me.lblWorldCoords.Size = New System.Drawing.Size(760, 18)
        Me.lblWorldCoords.Name = "lblWorldCoords"
        Me.lblWorldCoords.TabIndex = 17
        Me.lblWorldCoords.Text = ""
        '
        'btnFocus
        '
        Me.btnFocus.TabStop = False
        Me.btnFocus.Location = New System.Drawing.Point(0, 0)
        Me.btnFocus.Size = New System.Drawing.Size(1, 1)
        Me.btnFocus.Name = "btnFocus"
        Me.btnFocus.TabIndex = 18
        '
        'SfPanel1
        '
        Me.SfPanel1.Controls.Add(Me.Panel3)
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.TitleText = "Layers and Areas"
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.TabIndex = 19
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TabControl1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Name = "Panel3"
        Me.Panel3.TabIndex = 20
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageLayers)
        Me.TabControl1.Controls.Add(Me.TabPageEntityLocator)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.TabIndex = 21
        '
        'TabPageLayers
        '
        Me.TabPageLayers.Controls.Add(Me.dgLayers)
        Me.TabPageLayers.Name = "TabPageLayers"
        Me.TabPageLayers.TabIndex = 22
        Me.TabPageLayers.Text = "Layers"
        '
        'TabPageEntityLocator
        '
        Me.TabPageEntityLocator.Controls.Add(Me.dgGroups)
        Me.TabPageEntityLocator.Name = "TabPageEntityLocator"
        Me.TabPageEntityLocator.TabIndex = 23
        Me.TabPageEntityLocator.Text = "Areas"
        '
        'dgLayers
        '
        Me.dgLayers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColVisible, Me.colLayerName})
        Me.dgLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLayers.AllowUserToAddRows = False
        Me.dgLayers.AllowUserToDeleteRows = False
        Me.dgLayers.RowHeadersVisible = False
        Me.dgLayers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLayers.MultiSelect = False
        Me.dgLayers.Name = "dgLayers"
        Me.dgLayers.TabIndex = 24
        '
        'ColVisible
        '
        Me.ColVisible.HeaderText = ""
        Me.ColVisible.Name = "ColVisible"
        Me.ColVisible.Width = 60
        '
        'colLayerName
        '
        Me.colLayerName.HeaderText = "Layer"
        Me.colLayerName.Name = "colLayerName"
        Me.colLayerName.Width = 200
        Me.colLayerName.ReadOnly = True
        '
        'dgGroups
        '
        Me.dgGroups.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NumberOfEntities, Me.Location, Me.Size, Me.Delete})
        Me.dgGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgGroups.AllowUserToAddRows = False
        Me.dgGroups.AllowUserToDeleteRows = False
        Me.dgGroups.RowHeadersVisible = False
        Me.dgGroups.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgGroups.MultiSelect = False
        Me.dgGroups.Name = "dgGroups"
        Me.dgGroups.TabIndex = 27
        '
        'NumberOfEntities
        '
        Me.NumberOfEntities.HeaderText = "Entities"
        Me.NumberOfEntities.Name = "NumberOfEntities"
        Me.NumberOfEntities.Width = 60
        Me.NumberOfEntities.ReadOnly = True
        '
        'Location
        '
        Me.Location.HeaderText = "Center"
        Me.Location.Name = "Location"
        Me.Location.Width = 100
        Me.Location.ReadOnly = True
        '
        'Size
        '
        Me.Size.HeaderText = "Size"
        Me.Size.Name = "Size"
        Me.Size.Width = 100
        Me.Size.ReadOnly = True
        '
        'Delete
        '
        Me.Delete.HeaderText = ""
        Me.Delete.Name = "Delete"
        Me.Delete.Width = 20
        '
        'SfPanel4
        '
        Me.SfPanel4.Controls.Add(Me.Label12)
        Me.SfPanel4.Controls.Add(Me.txtOffsetX)
        Me.SfPanel4.Controls.Add(Me.Label13)
        Me.SfPanel4.Controls.Add(Me.txtOffsetY)
        Me.SfPanel4.Controls.Add(Me.picBtnMovePaper)
        Me.SfPanel4.Controls.Add(Me.Label1)
        Me.SfPanel4.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel4.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel4.IsFixed = True
        Me.SfPanel4.TitleText = "Paper Position"
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.SfPanel4.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(340, 84)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.TabIndex = 32
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 32)
        Me.Label12.Size = New System.Drawing.Size(20, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "X:"
        '
        'txtOffsetX
        '
        Me.txtOffsetX.Location = New System.Drawing.Point(30, 30)
        Me.txtOffsetX.Size = New System.Drawing.Size(70, 21)
        Me.txtOffsetX.Name = "txtOffsetX"
        Me.txtOffsetX.TabIndex = 34
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(110, 32)
        Me.Label13.Size = New System.Drawing.Size(20, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Y:"
        '
        'txtOffsetY
        '
        Me.txtOffsetY.Location = New System.Drawing.Point(132, 30)
        Me.txtOffsetY.Size = New System.Drawing.Size(70, 21)
        Me.txtOffsetY.Name = "txtOffsetY"
        Me.txtOffsetY.TabIndex = 36
        '
        'picBtnMovePaper
        '
        Me.picBtnMovePaper.Image = My.Resources.IXRORIO_Main.resize
        Me.picBtnMovePaper.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picBtnMovePaper.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picBtnMovePaper.Location = New System.Drawing.Point(212, 28)
        Me.picBtnMovePaper.Size = New System.Drawing.Size(24, 24)
        Me.picBtnMovePaper.Name = "picBtnMovePaper"
        Me.picBtnMovePaper.TabIndex = 37
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 58)
        Me.Label1.Size = New System.Drawing.Size(320, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Type the offset, or click the arrows and place the paper."
        '
        'SfPanel2
        '
        Me.SfPanel2.Controls.Add(Me.Panel4)
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.TitleText = "Paper and Scale"
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SfPanel2.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(340, 218)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.TabIndex = 39
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.picBtnPaper)
        Me.Panel4.Controls.Add(Me.Label10)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.txtWidth)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.txtHeight)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.cmbPaperUnits)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.txtPaperBorder)
        Me.Panel4.Controls.Add(Me.lblPaperBorderUnits)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.picButtonOrientationPortrait)
        Me.Panel4.Controls.Add(Me.picButtonOrientationLandscape)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.cmbScale)
        Me.Panel4.Controls.Add(Me.txtScaleOutput)
        Me.Panel4.Controls.Add(Me.lblPaperUnits)
        Me.Panel4.Controls.Add(Me.txtScaleUnits)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Name = "Panel4"
        Me.Panel4.TabIndex = 40
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Size = New System.Drawing.Size(80, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Paper size:"
        '
        'picBtnPaper
        '
        Me.picBtnPaper.Image = My.Resources.IXRORIO_Main.Open
        Me.picBtnPaper.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picBtnPaper.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picBtnPaper.Location = New System.Drawing.Point(90, 2)
        Me.picBtnPaper.Size = New System.Drawing.Size(24, 24)
        Me.picBtnPaper.Name = "picBtnPaper"
        Me.picBtnPaper.TabIndex = 42
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(120, 6)
        Me.Label10.Size = New System.Drawing.Size(200, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "Pick a size, or type it below."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Size = New System.Drawing.Size(50, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Width:"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(60, 30)
        Me.txtWidth.Size = New System.Drawing.Size(60, 21)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.TabIndex = 45
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(130, 32)
        Me.Label5.Size = New System.Drawing.Size(50, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Height:"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(182, 30)
        Me.txtHeight.Size = New System.Drawing.Size(60, 21)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.TabIndex = 47
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 58)
        Me.Label6.Size = New System.Drawing.Size(50, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Units:"
        '
        'cmbPaperUnits
        '
        Me.cmbPaperUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaperUnits.Items.AddRange(New Object() {"Inches", "Millimeters"})
        Me.cmbPaperUnits.Location = New System.Drawing.Point(60, 56)
        Me.cmbPaperUnits.Size = New System.Drawing.Size(100, 21)
        Me.cmbPaperUnits.Name = "cmbPaperUnits"
        Me.cmbPaperUnits.TabIndex = 49
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 84)
        Me.Label7.Size = New System.Drawing.Size(50, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 50
        Me.Label7.Text = "Border:"
        '
        'txtPaperBorder
        '
        Me.txtPaperBorder.Location = New System.Drawing.Point(60, 82)
        Me.txtPaperBorder.Size = New System.Drawing.Size(60, 21)
        Me.txtPaperBorder.Name = "txtPaperBorder"
        Me.txtPaperBorder.TabIndex = 51
        '
        'lblPaperBorderUnits
        '
        Me.lblPaperBorderUnits.Location = New System.Drawing.Point(124, 84)
        Me.lblPaperBorderUnits.Size = New System.Drawing.Size(30, 21)
        Me.lblPaperBorderUnits.Name = "lblPaperBorderUnits"
        Me.lblPaperBorderUnits.TabIndex = 52
        Me.lblPaperBorderUnits.Text = "in"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 114)
        Me.Label8.Size = New System.Drawing.Size(70, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 53
        Me.Label8.Text = "Orientation:"
        '
        'picButtonOrientationPortrait
        '
        Me.picButtonOrientationPortrait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picButtonOrientationPortrait.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picButtonOrientationPortrait.Location = New System.Drawing.Point(80, 108)
        Me.picButtonOrientationPortrait.Size = New System.Drawing.Size(28, 28)
        Me.picButtonOrientationPortrait.Name = "picButtonOrientationPortrait"
        Me.picButtonOrientationPortrait.TabIndex = 54
        '
        'picButtonOrientationLandscape
        '
        Me.picButtonOrientationLandscape.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picButtonOrientationLandscape.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picButtonOrientationLandscape.Location = New System.Drawing.Point(112, 108)
        Me.picButtonOrientationLandscape.Size = New System.Drawing.Size(28, 28)
        Me.picButtonOrientationLandscape.Name = "picButtonOrientationLandscape"
        Me.picButtonOrientationLandscape.TabIndex = 55
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 144)
        Me.Label9.Size = New System.Drawing.Size(50, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 56
        Me.Label9.Text = "Scale:"
        '
        'cmbScale
        '
        Me.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScale.Items.AddRange(New Object() {"Custom", "1:1", "1:2", "1:4", "1:5", "1:8", "1:10", "1:16", "1:20", "1:30", "1:40", "1:48", "1:50", "1:60", "1:96", "1:100", "1:200", "1:500", "1:1000"})
        Me.cmbScale.Location = New System.Drawing.Point(60, 142)
        Me.cmbScale.Size = New System.Drawing.Size(90, 21)
        Me.cmbScale.Name = "cmbScale"
        Me.cmbScale.TabIndex = 57
        '
        'txtScaleOutput
        '
        Me.txtScaleOutput.Location = New System.Drawing.Point(156, 142)
        Me.txtScaleOutput.Size = New System.Drawing.Size(36, 21)
        Me.txtScaleOutput.Name = "txtScaleOutput"
        Me.txtScaleOutput.TabIndex = 58
        '
        'lblPaperUnits
        '
        Me.lblPaperUnits.Location = New System.Drawing.Point(194, 144)
        Me.lblPaperUnits.Size = New System.Drawing.Size(36, 21)
        Me.lblPaperUnits.Name = "lblPaperUnits"
        Me.lblPaperUnits.TabIndex = 59
        Me.lblPaperUnits.Text = "in = "
        '
        'txtScaleUnits
        '
        Me.txtScaleUnits.Location = New System.Drawing.Point(232, 142)
        Me.txtScaleUnits.Size = New System.Drawing.Size(44, 21)
        Me.txtScaleUnits.Name = "txtScaleUnits"
        Me.txtScaleUnits.TabIndex = 60
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(280, 144)
        Me.Label4.Size = New System.Drawing.Size(50, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 61
        Me.Label4.Text = "units"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 168)
        Me.Label11.Size = New System.Drawing.Size(320, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 62
        Me.Label11.Text = "Paper units to drawing units, for example 1 in = 20 ft."
        '
        'sfPanelUnitInterfaceWizard
        '
        Me.sfPanelUnitInterfaceWizard.Controls.Add(Me.Panel8)
        Me.sfPanelUnitInterfaceWizard.Controls.Add(Me.Panel5)
        Me.sfPanelUnitInterfaceWizard.Controls.Add(Me.Panel6)
        Me.sfPanelUnitInterfaceWizard.Controls.Add(Me.Panel7)
        Me.sfPanelUnitInterfaceWizard.Controls.Add(Me.btnHideWizard)
        Me.sfPanelUnitInterfaceWizard.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelUnitInterfaceWizard.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfPanelUnitInterfaceWizard.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelUnitInterfaceWizard.IsFixed = True
        Me.sfPanelUnitInterfaceWizard.TitleText = "Unit Wizard"
        Me.sfPanelUnitInterfaceWizard.Dock = System.Windows.Forms.DockStyle.Top
        Me.sfPanelUnitInterfaceWizard.Location = New System.Drawing.Point(0, 0)
        Me.sfPanelUnitInterfaceWizard.Size = New System.Drawing.Size(340, 292)
        Me.sfPanelUnitInterfaceWizard.Name = "sfPanelUnitInterfaceWizard"
        Me.sfPanelUnitInterfaceWizard.TabIndex = 63
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label14)
        Me.Panel8.Location = New System.Drawing.Point(0, 27)
        Me.Panel8.Size = New System.Drawing.Size(340, 26)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.TabIndex = 64
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 4)
        Me.Label14.Size = New System.Drawing.Size(320, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 65
        Me.Label14.Text = "Find the drawing's units in three steps."
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label15)
        Me.Panel5.Controls.Add(Me.Label21)
        Me.Panel5.Controls.Add(Me.btnMeasure)
        Me.Panel5.Location = New System.Drawing.Point(0, 53)
        Me.Panel5.Size = New System.Drawing.Size(340, 56)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.TabIndex = 66
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 4)
        Me.Label15.Size = New System.Drawing.Size(24, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 67
        Me.Label15.Text = "1."
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(32, 4)
        Me.Label21.Size = New System.Drawing.Size(300, 18)
        Me.Label21.Name = "Label21"
        Me.Label21.TabIndex = 68
        Me.Label21.Text = "Measure a known distance in the drawing:"
        '
        'btnMeasure
        '
        Me.btnMeasure.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMeasure.Location = New System.Drawing.Point(32, 26)
        Me.btnMeasure.Size = New System.Drawing.Size(100, 24)
        Me.btnMeasure.Name = "btnMeasure"
        Me.btnMeasure.TabIndex = 69
        Me.btnMeasure.Text = "Measure"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label17)
        Me.Panel6.Controls.Add(Me.lblDwgUnits)
        Me.Panel6.Controls.Add(Me.Label18)
        Me.Panel6.Controls.Add(Me.cmbDwgUnits)
        Me.Panel6.Location = New System.Drawing.Point(0, 109)
        Me.Panel6.Size = New System.Drawing.Size(340, 110)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.TabIndex = 70
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 4)
        Me.Label17.Size = New System.Drawing.Size(24, 18)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 71
        Me.Label17.Text = "2."
        '
        'lblDwgUnits
        '
        Me.lblDwgUnits.Location = New System.Drawing.Point(32, 4)
        Me.lblDwgUnits.Size = New System.Drawing.Size(300, 62)
        Me.lblDwgUnits.Name = "lblDwgUnits"
        Me.lblDwgUnits.TabIndex = 72
        Me.lblDwgUnits.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(32, 72)
        Me.Label18.Size = New System.Drawing.Size(90, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 73
        Me.Label18.Text = "DWG units:"
        '
        'cmbDwgUnits
        '
        Me.cmbDwgUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDwgUnits.Items.AddRange(New Object() {"Inches", "Feet", "Meters", "Centimeters", "Millimeters"})
        Me.cmbDwgUnits.Location = New System.Drawing.Point(124, 70)
        Me.cmbDwgUnits.Size = New System.Drawing.Size(140, 21)
        Me.cmbDwgUnits.Name = "cmbDwgUnits"
        Me.cmbDwgUnits.TabIndex = 74
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Controls.Add(Me.Label20)
        Me.Panel7.Controls.Add(Me.cmbIxrorioUnits)
        Me.Panel7.Location = New System.Drawing.Point(0, 219)
        Me.Panel7.Size = New System.Drawing.Size(340, 36)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.TabIndex = 75
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 8)
        Me.Label16.Size = New System.Drawing.Size(24, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 76
        Me.Label16.Text = "3."
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(32, 8)
        Me.Label20.Size = New System.Drawing.Size(90, 21)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 77
        Me.Label20.Text = "Import as:"
        '
        'cmbIxrorioUnits
        '
        Me.cmbIxrorioUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIxrorioUnits.Items.AddRange(New Object() {"Feet", "Meters"})
        Me.cmbIxrorioUnits.Location = New System.Drawing.Point(124, 6)
        Me.cmbIxrorioUnits.Size = New System.Drawing.Size(140, 21)
        Me.cmbIxrorioUnits.Name = "cmbIxrorioUnits"
        Me.cmbIxrorioUnits.TabIndex = 78
        '
        'btnHideWizard
        '
        Me.btnHideWizard.Location = New System.Drawing.Point(8, 260)
        Me.btnHideWizard.Size = New System.Drawing.Size(140, 24)
        Me.btnHideWizard.Name = "btnHideWizard"
        Me.btnHideWizard.TabIndex = 79
        Me.btnHideWizard.Text = "Hide Wizard"
        '
        'sfPanelUnitInterfaceSimple
        '
        Me.sfPanelUnitInterfaceSimple.Controls.Add(Me.Label22)
        Me.sfPanelUnitInterfaceSimple.Controls.Add(Me.cmbDwgUnits2)
        Me.sfPanelUnitInterfaceSimple.Controls.Add(Me.Label28)
        Me.sfPanelUnitInterfaceSimple.Controls.Add(Me.cmbIxrorioUnits2)
        Me.sfPanelUnitInterfaceSimple.Controls.Add(Me.btnShowWizard)
        Me.sfPanelUnitInterfaceSimple.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelUnitInterfaceSimple.HeaderBackgroundSolidColor = System.Drawing.Color.SteelBlue
        Me.sfPanelUnitInterfaceSimple.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelUnitInterfaceSimple.IsFixed = True
        Me.sfPanelUnitInterfaceSimple.TitleText = "Units"
        Me.sfPanelUnitInterfaceSimple.Dock = System.Windows.Forms.DockStyle.Top
        Me.sfPanelUnitInterfaceSimple.Location = New System.Drawing.Point(0, 0)
        Me.sfPanelUnitInterfaceSimple.Size = New System.Drawing.Size(340, 120)
        Me.sfPanelUnitInterfaceSimple.Name = "sfPanelUnitInterfaceSimple"
        Me.sfPanelUnitInterfaceSimple.TabIndex = 80
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 32)
        Me.Label22.Size = New System.Drawing.Size(100, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 81
        Me.Label22.Text = "Drawing units:"
        '
        'cmbDwgUnits2
        '
        Me.cmbDwgUnits2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDwgUnits2.Items.AddRange(New Object() {"Inches", "Feet", "Meters", "Centimeters", "Millimeters"})
        Me.cmbDwgUnits2.Location = New System.Drawing.Point(110, 30)
        Me.cmbDwgUnits2.Size = New System.Drawing.Size(140, 21)
        Me.cmbDwgUnits2.Name = "cmbDwgUnits2"
        Me.cmbDwgUnits2.TabIndex = 82
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 58)
        Me.Label28.Size = New System.Drawing.Size(100, 21)
        Me.Label28.Name = "Label28"
        Me.Label28.TabIndex = 83
        Me.Label28.Text = "Import as:"
        '
        'cmbIxrorioUnits2
        '
        Me.cmbIxrorioUnits2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIxrorioUnits2.Items.AddRange(New Object() {"Feet", "Meters"})
        Me.cmbIxrorioUnits2.Location = New System.Drawing.Point(110, 56)
        Me.cmbIxrorioUnits2.Size = New System.Drawing.Size(140, 21)
        Me.cmbIxrorioUnits2.Name = "cmbIxrorioUnits2"
        Me.cmbIxrorioUnits2.TabIndex = 84
        '
        'btnShowWizard
        '
        Me.btnShowWizard.Location = New System.Drawing.Point(8, 86)
        Me.btnShowWizard.Size = New System.Drawing.Size(140, 24)
        Me.btnShowWizard.Name = "btnShowWizard"
        Me.btnShowWizard.TabIndex = 85
        Me.btnShowWizard.Text = "Unit Wizard..."
        '
        'btnImport
        '
        Me.btnImport.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btnImport.Location = New System.Drawing.Point(880, 7)
        Me.btnImport.Size = New System.Drawing.Size(100, 26)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.TabIndex = 86
        Me.btnImport.Text = "Import"
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btnClose.Location = New System.Drawing.Point(990, 7)
        Me.btnClose.Size = New System.Drawing.Size(100, 26)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 87
        Me.btnClose.Text = "Close"
        '
        'CsImportDwg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.SfPanel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.KeyPreview = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.Name = "CsImportDwg"
        Me.Text = "Import DWG"
        CType(Me.dgLayers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBtnMovePaper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBtnPaper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picButtonOrientationPortrait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picButtonOrientationLandscape, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sfPanelUnitInterfaceSimple.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.sfPanelUnitInterfaceWizard.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel4.ResumeLayout(False)
        Me.TabPageEntityLocator.ResumeLayout(False)
        Me.TabPageLayers.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.panelPreview.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
