<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsLayerManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsLayerManager))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.chkShowWireLeaders = New System.Windows.Forms.CheckBox()
        Me.chkShowValveZone = New System.Windows.Forms.CheckBox()
        Me.chkShowSprinklerZone = New System.Windows.Forms.CheckBox()
        Me.chkShowLeaders = New System.Windows.Forms.CheckBox()
        Me.chkShowArcs = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnSelectLayer = New System.Windows.Forms.Button()
        Me.btnDeleteLayer = New System.Windows.Forms.Button()
        Me.btnAddLayer = New System.Windows.Forms.Button()
        Me.dgMain = New System.Windows.Forms.DataGridView()
        Me.colCurrent = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colVisible = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colLocked = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colColor = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colLineStyle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colThickness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colScale = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.cmbLineStyle = New System.Windows.Forms.ComboBox()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.chkShowRender = New System.Windows.Forms.CheckBox()
        Me.chkShowFills = New System.Windows.Forms.CheckBox()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.btnApplyLayerThickness = New System.Windows.Forms.Button()
        Me.cmbLineThicknessPercent = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SfPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SfPanel2.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SfPanel1
        '
        Me.SfPanel1.BackColor = System.Drawing.Color.White
        Me.SfPanel1.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel1.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel1.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel1.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.BodyBorderSize = 0!
        Me.SfPanel1.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel1.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.chkShowWireLeaders)
        Me.SfPanel1.Controls.Add(Me.chkShowValveZone)
        Me.SfPanel1.Controls.Add(Me.chkShowSprinklerZone)
        Me.SfPanel1.Controls.Add(Me.chkShowLeaders)
        Me.SfPanel1.Controls.Add(Me.chkShowArcs)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel1.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel1.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel1.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderBorderSize = 1!
        Me.SfPanel1.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel1.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel1.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.HeaderFontShadow = False
        Me.SfPanel1.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.Location = New System.Drawing.Point(1, 506)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(623, 110)
        Me.SfPanel1.TabIndex = 4
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Irrigation Visibility Options"
        '
        'chkShowWireLeaders
        '
        Me.chkShowWireLeaders.AutoSize = True
        Me.chkShowWireLeaders.Location = New System.Drawing.Point(8, 81)
        Me.chkShowWireLeaders.Margin = New System.Windows.Forms.Padding(2)
        Me.chkShowWireLeaders.Name = "chkShowWireLeaders"
        Me.chkShowWireLeaders.Size = New System.Drawing.Size(143, 20)
        Me.chkShowWireLeaders.TabIndex = 4
        Me.chkShowWireLeaders.Text = "Show Wire Labels"
        Me.chkShowWireLeaders.UseVisualStyleBackColor = True
        '
        'chkShowValveZone
        '
        Me.chkShowValveZone.AutoSize = True
        Me.chkShowValveZone.Location = New System.Drawing.Point(220, 58)
        Me.chkShowValveZone.Margin = New System.Windows.Forms.Padding(2)
        Me.chkShowValveZone.Name = "chkShowValveZone"
        Me.chkShowValveZone.Size = New System.Drawing.Size(184, 20)
        Me.chkShowValveZone.TabIndex = 3
        Me.chkShowValveZone.Text = "Show Valve Zone Labels"
        Me.chkShowValveZone.UseVisualStyleBackColor = True
        '
        'chkShowSprinklerZone
        '
        Me.chkShowSprinklerZone.AutoSize = True
        Me.chkShowSprinklerZone.Location = New System.Drawing.Point(220, 35)
        Me.chkShowSprinklerZone.Margin = New System.Windows.Forms.Padding(2)
        Me.chkShowSprinklerZone.Name = "chkShowSprinklerZone"
        Me.chkShowSprinklerZone.Size = New System.Drawing.Size(291, 20)
        Me.chkShowSprinklerZone.TabIndex = 1
        Me.chkShowSprinklerZone.Text = "Show Sprinkler / Drip Tubing Zone Labels"
        Me.chkShowSprinklerZone.UseVisualStyleBackColor = True
        '
        'chkShowLeaders
        '
        Me.chkShowLeaders.AutoSize = True
        Me.chkShowLeaders.Location = New System.Drawing.Point(8, 58)
        Me.chkShowLeaders.Margin = New System.Windows.Forms.Padding(2)
        Me.chkShowLeaders.Name = "chkShowLeaders"
        Me.chkShowLeaders.Size = New System.Drawing.Size(142, 20)
        Me.chkShowLeaders.TabIndex = 2
        Me.chkShowLeaders.Text = "Show Pipe Labels"
        Me.chkShowLeaders.UseVisualStyleBackColor = True
        '
        'chkShowArcs
        '
        Me.chkShowArcs.AutoSize = True
        Me.chkShowArcs.Location = New System.Drawing.Point(8, 35)
        Me.chkShowArcs.Margin = New System.Windows.Forms.Padding(2)
        Me.chkShowArcs.Name = "chkShowArcs"
        Me.chkShowArcs.Size = New System.Drawing.Size(155, 20)
        Me.chkShowArcs.TabIndex = 0
        Me.chkShowArcs.Text = "Show Sprinkler Arcs"
        Me.chkShowArcs.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.btnSelectLayer)
        Me.Panel1.Controls.Add(Me.btnDeleteLayer)
        Me.Panel1.Controls.Add(Me.btnAddLayer)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(1, 616)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(623, 42)
        Me.Panel1.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(441, 8)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(81, 29)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "&Apply"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnSelectLayer
        '
        Me.btnSelectLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelectLayer.Location = New System.Drawing.Point(254, 8)
        Me.btnSelectLayer.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSelectLayer.Name = "btnSelectLayer"
        Me.btnSelectLayer.Size = New System.Drawing.Size(116, 29)
        Me.btnSelectLayer.TabIndex = 2
        Me.btnSelectLayer.Text = "&Select Layer"
        Me.btnSelectLayer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelectLayer.UseVisualStyleBackColor = True
        '
        'btnDeleteLayer
        '
        Me.btnDeleteLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteLayer.Image = CType(resources.GetObject("btnDeleteLayer.Image"), System.Drawing.Image)
        Me.btnDeleteLayer.Location = New System.Drawing.Point(125, 8)
        Me.btnDeleteLayer.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDeleteLayer.Name = "btnDeleteLayer"
        Me.btnDeleteLayer.Size = New System.Drawing.Size(124, 29)
        Me.btnDeleteLayer.TabIndex = 1
        Me.btnDeleteLayer.Text = "&Delete Layer"
        Me.btnDeleteLayer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDeleteLayer.UseVisualStyleBackColor = True
        '
        'btnAddLayer
        '
        Me.btnAddLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddLayer.Image = CType(resources.GetObject("btnAddLayer.Image"), System.Drawing.Image)
        Me.btnAddLayer.Location = New System.Drawing.Point(4, 8)
        Me.btnAddLayer.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddLayer.Name = "btnAddLayer"
        Me.btnAddLayer.Size = New System.Drawing.Size(116, 29)
        Me.btnAddLayer.TabIndex = 0
        Me.btnAddLayer.Text = "&Add Layer"
        Me.btnAddLayer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddLayer.UseVisualStyleBackColor = True
        '
        'dgMain
        '
        Me.dgMain.AllowUserToAddRows = False
        Me.dgMain.AllowUserToDeleteRows = False
        Me.dgMain.AllowUserToOrderColumns = True
        Me.dgMain.AllowUserToResizeColumns = False
        Me.dgMain.AllowUserToResizeRows = False
        Me.dgMain.BackgroundColor = System.Drawing.Color.White
        Me.dgMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgMain.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgMain.ColumnHeadersHeight = 36
        Me.dgMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgMain.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCurrent, Me.colVisible, Me.colLocked, Me.colName, Me.colColor, Me.colLineStyle, Me.colThickness, Me.colScale})
        Me.dgMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgMain.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgMain.GridColor = System.Drawing.Color.SteelBlue
        Me.dgMain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgMain.Location = New System.Drawing.Point(1, 1)
        Me.dgMain.Margin = New System.Windows.Forms.Padding(2)
        Me.dgMain.Name = "dgMain"
        Me.dgMain.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgMain.RowHeadersVisible = False
        Me.dgMain.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader
        Me.dgMain.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMain.Size = New System.Drawing.Size(623, 380)
        Me.dgMain.TabIndex = 0
        '
        'colCurrent
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.NullValue = CType(resources.GetObject("DataGridViewCellStyle1.NullValue"), Object)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.colCurrent.DefaultCellStyle = DataGridViewCellStyle1
        Me.colCurrent.HeaderText = ""
        Me.colCurrent.Name = "colCurrent"
        Me.colCurrent.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colCurrent.Width = 21
        '
        'colVisible
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.NullValue = CType(resources.GetObject("DataGridViewCellStyle2.NullValue"), Object)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.colVisible.DefaultCellStyle = DataGridViewCellStyle2
        Me.colVisible.HeaderText = ""
        Me.colVisible.Name = "colVisible"
        Me.colVisible.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colVisible.Width = 21
        '
        'colLocked
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.NullValue = CType(resources.GetObject("DataGridViewCellStyle3.NullValue"), Object)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.colLocked.DefaultCellStyle = DataGridViewCellStyle3
        Me.colLocked.HeaderText = ""
        Me.colLocked.Name = "colLocked"
        Me.colLocked.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colLocked.Width = 21
        '
        'colName
        '
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.colName.DefaultCellStyle = DataGridViewCellStyle4
        Me.colName.HeaderText = "Layer Name"
        Me.colName.MaxInputLength = 100
        Me.colName.Name = "colName"
        Me.colName.Width = 155
        '
        'colColor
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.NullValue = CType(resources.GetObject("DataGridViewCellStyle5.NullValue"), Object)
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(2)
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.colColor.DefaultCellStyle = DataGridViewCellStyle5
        Me.colColor.HeaderText = ""
        Me.colColor.Name = "colColor"
        Me.colColor.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colColor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colColor.Width = 21
        '
        'colLineStyle
        '
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 6.75!)
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.colLineStyle.DefaultCellStyle = DataGridViewCellStyle6
        Me.colLineStyle.HeaderText = "Line Style"
        Me.colLineStyle.Name = "colLineStyle"
        Me.colLineStyle.ReadOnly = True
        Me.colLineStyle.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colLineStyle.Width = 153
        '
        'colThickness
        '
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 6.75!)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.colThickness.DefaultCellStyle = DataGridViewCellStyle7
        Me.colThickness.HeaderText = "Width"
        Me.colThickness.MaxInputLength = 5
        Me.colThickness.Name = "colThickness"
        Me.colThickness.Width = 45
        '
        'colScale
        '
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 6.75!)
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.colScale.DefaultCellStyle = DataGridViewCellStyle8
        Me.colScale.HeaderText = "Scale"
        Me.colScale.MaxInputLength = 5
        Me.colScale.Name = "colScale"
        Me.colScale.Width = 44
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'cmbLineStyle
        '
        Me.cmbLineStyle.DropDownHeight = 150
        Me.cmbLineStyle.DropDownWidth = 200
        Me.cmbLineStyle.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLineStyle.FormattingEnabled = True
        Me.cmbLineStyle.IntegralHeight = False
        Me.cmbLineStyle.Items.AddRange(New Object() {"Continuous            _______________", "Dot                         ..............................", "Dash                      _ _ _ _ _ _ _ _ _ _", "Long Dash             __ __ __ __ __ __", "Long Dash - Dash  __ _ __ _ __ _ __ ", "Dash - Dot              _ . _ . _ . _ . _ . _ .", "Dash - Dot x 2        _ .. _ .. _ .. _ .. _ ..", "Dash - Dot x 3        _ ... _ ... _ ... _ ... _"})
        Me.cmbLineStyle.Location = New System.Drawing.Point(299, 24)
        Me.cmbLineStyle.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbLineStyle.Name = "cmbLineStyle"
        Me.cmbLineStyle.Size = New System.Drawing.Size(96, 22)
        Me.cmbLineStyle.TabIndex = 1
        Me.cmbLineStyle.Visible = False
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.Color.White
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel2.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel2.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel2.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.BodyBorderSize = 0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.chkShowRender)
        Me.SfPanel2.Controls.Add(Me.chkShowFills)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel2.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel2.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel2.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderBorderSize = 1!
        Me.SfPanel2.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel2.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel2.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.HeaderFontShadow = False
        Me.SfPanel2.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.Location = New System.Drawing.Point(1, 447)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(623, 59)
        Me.SfPanel2.TabIndex = 3
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "General Visibility Options"
        '
        'chkShowRender
        '
        Me.chkShowRender.AutoSize = True
        Me.chkShowRender.Location = New System.Drawing.Point(220, 34)
        Me.chkShowRender.Margin = New System.Windows.Forms.Padding(2)
        Me.chkShowRender.Name = "chkShowRender"
        Me.chkShowRender.Size = New System.Drawing.Size(162, 20)
        Me.chkShowRender.TabIndex = 1
        Me.chkShowRender.Text = "Show Render Effects"
        Me.chkShowRender.UseVisualStyleBackColor = True
        '
        'chkShowFills
        '
        Me.chkShowFills.AutoSize = True
        Me.chkShowFills.Location = New System.Drawing.Point(8, 35)
        Me.chkShowFills.Margin = New System.Windows.Forms.Padding(2)
        Me.chkShowFills.Name = "chkShowFills"
        Me.chkShowFills.Size = New System.Drawing.Size(93, 20)
        Me.chkShowFills.TabIndex = 0
        Me.chkShowFills.Text = "Show Fills"
        Me.chkShowFills.UseVisualStyleBackColor = True
        '
        'SfPanel3
        '
        Me.SfPanel3.BackColor = System.Drawing.Color.White
        Me.SfPanel3.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel3.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel3.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel3.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel3.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel3.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel3.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.BodyBorderSize = 0!
        Me.SfPanel3.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel3.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel3.Collapsed = False
        Me.SfPanel3.Controls.Add(Me.btnApplyLayerThickness)
        Me.SfPanel3.Controls.Add(Me.cmbLineThicknessPercent)
        Me.SfPanel3.Controls.Add(Me.Label1)
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel3.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel3.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel3.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel3.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel3.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel3.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel3.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.HeaderBorderSize = 1!
        Me.SfPanel3.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel3.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel3.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel3.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel3.HeaderFontShadow = False
        Me.SfPanel3.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel3.IsFixed = True
        Me.SfPanel3.Location = New System.Drawing.Point(1, 381)
        Me.SfPanel3.Margin = New System.Windows.Forms.Padding(2)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel3.Size = New System.Drawing.Size(623, 66)
        Me.SfPanel3.TabIndex = 2
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Layer Line Thickness Scaling"
        '
        'btnApplyLayerThickness
        '
        Me.btnApplyLayerThickness.Location = New System.Drawing.Point(338, 34)
        Me.btnApplyLayerThickness.Margin = New System.Windows.Forms.Padding(2)
        Me.btnApplyLayerThickness.Name = "btnApplyLayerThickness"
        Me.btnApplyLayerThickness.Size = New System.Drawing.Size(81, 29)
        Me.btnApplyLayerThickness.TabIndex = 2
        Me.btnApplyLayerThickness.Text = "&Apply"
        Me.btnApplyLayerThickness.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnApplyLayerThickness.UseVisualStyleBackColor = True
        '
        'cmbLineThicknessPercent
        '
        Me.cmbLineThicknessPercent.FormattingEnabled = True
        Me.cmbLineThicknessPercent.Items.AddRange(New Object() {"25%", "50%", "75%", "100%", "125%", "150%", "200%", "300%", "400%"})
        Me.cmbLineThicknessPercent.Location = New System.Drawing.Point(234, 35)
        Me.cmbLineThicknessPercent.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLineThicknessPercent.Name = "cmbLineThicknessPercent"
        Me.cmbLineThicknessPercent.Size = New System.Drawing.Size(96, 24)
        Me.cmbLineThicknessPercent.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 40)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(301, 28)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Line Thickness Scale Percentage:"
        '
        'CsLayerManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(625, 659)
        Me.Controls.Add(Me.cmbLineStyle)
        Me.Controls.Add(Me.dgMain)
        Me.Controls.Add(Me.SfPanel3)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.SfPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "CsLayerManager"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "me"
        Me.TopMost = True
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel2.PerformLayout()
        Me.SfPanel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents chkShowWireLeaders As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowValveZone As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSprinklerZone As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowLeaders As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowArcs As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnSelectLayer As System.Windows.Forms.Button
    Friend WithEvents btnDeleteLayer As System.Windows.Forms.Button
    Friend WithEvents btnAddLayer As System.Windows.Forms.Button
    Friend WithEvents dgMain As System.Windows.Forms.DataGridView
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents cmbLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents chkShowFills As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowRender As System.Windows.Forms.CheckBox
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents btnApplyLayerThickness As System.Windows.Forms.Button
    Friend WithEvents cmbLineThicknessPercent As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents colCurrent As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colVisible As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colLocked As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colColor As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colLineStyle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colThickness As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colScale As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
