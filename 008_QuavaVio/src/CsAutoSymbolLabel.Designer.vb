<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsAutoSymbolLabel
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
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sprinklers")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Water Sources")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Backflow Devices")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Control Valves")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Filters")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Controllers")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Quick Couplers")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Isolation Valves")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Irrigation Accessories")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Irrigation", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode8, TreeNode9})
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Plants")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Landscape Accessories")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Landscape", New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12})
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Fixtures")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Transformers")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Lighting Accessories")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Lighting", New System.Windows.Forms.TreeNode() {TreeNode14, TreeNode15, TreeNode16})
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Drainage Equipment")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Drainage Accessories")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Drainage", New System.Windows.Forms.TreeNode() {TreeNode18, TreeNode19})
        Me.btnOk = New System.Windows.Forms.Button()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.tvMain = New System.Windows.Forms.TreeView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbSelectionType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLabelAngle = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLabelOffset = New System.Windows.Forms.TextBox()
        Me.chkFullDescription = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbDescriptionType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.chkUnderline = New System.Windows.Forms.CheckBox()
        Me.chkItalic = New System.Windows.Forms.CheckBox()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbFont = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SfPanel2.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnOk.Location = New System.Drawing.Point(0, 623)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(451, 29)
        Me.btnOk.TabIndex = 100
        Me.btnOk.Text = "&Place Symbol Labels"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.BodyBackgroundGradientEndColor = System.Drawing.Color.Silver
        Me.SfPanel2.BodyBackgroundGradientStartColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel2.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel2.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel2.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.BodyBorderSize = 0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.tvMain)
        Me.SfPanel2.Controls.Add(Me.Label4)
        Me.SfPanel2.Controls.Add(Me.cmbSelectionType)
        Me.SfPanel2.Controls.Add(Me.Label3)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Fill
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
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 12)
        Me.SfPanel2.Size = New System.Drawing.Size(451, 287)
        Me.SfPanel2.TabIndex = 0
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Symbol Type Selection"
        '
        'tvMain
        '
        Me.tvMain.CheckBoxes = True
        Me.tvMain.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.tvMain.ItemHeight = 16
        Me.tvMain.Location = New System.Drawing.Point(131, 71)
        Me.tvMain.Margin = New System.Windows.Forms.Padding(4)
        Me.tvMain.Name = "tvMain"
        TreeNode1.Name = "Sprinklers"
        TreeNode1.Tag = "Sprinklers"
        TreeNode1.Text = "Sprinklers"
        TreeNode1.ToolTipText = "Sprinklers"
        TreeNode2.Name = "WaterSources"
        TreeNode2.Tag = "Water Sources"
        TreeNode2.Text = "Water Sources"
        TreeNode2.ToolTipText = "Water Sources"
        TreeNode3.Name = "BackflowDevices"
        TreeNode3.Tag = "Backflow Devices"
        TreeNode3.Text = "Backflow Devices"
        TreeNode3.ToolTipText = "Backflow Devices"
        TreeNode4.Name = "ControlValves"
        TreeNode4.Tag = "Control Valves"
        TreeNode4.Text = "Control Valves"
        TreeNode4.ToolTipText = "Control Valves"
        TreeNode5.Name = "Filters"
        TreeNode5.Tag = "Filters"
        TreeNode5.Text = "Filters"
        TreeNode5.ToolTipText = "Filters"
        TreeNode6.Name = "Controllers"
        TreeNode6.Tag = "Controllers"
        TreeNode6.Text = "Controllers"
        TreeNode6.ToolTipText = "Controllers"
        TreeNode7.Name = "QuickCouplers"
        TreeNode7.Tag = "Quick Couplers"
        TreeNode7.Text = "Quick Couplers"
        TreeNode7.ToolTipText = "Quick Couplers"
        TreeNode8.Name = "IsolationValves"
        TreeNode8.Tag = "Isolation Valves"
        TreeNode8.Text = "Isolation Valves"
        TreeNode8.ToolTipText = "Isolation Valves"
        TreeNode9.Name = "IrrigationAccessories"
        TreeNode9.Tag = "Irrigation Accessories"
        TreeNode9.Text = "Irrigation Accessories"
        TreeNode9.ToolTipText = "Irrigation Accessories"
        TreeNode10.Name = "Irrigation"
        TreeNode10.Tag = "Irrigation"
        TreeNode10.Text = "Irrigation"
        TreeNode10.ToolTipText = "Irrigation"
        TreeNode11.Name = "Plants"
        TreeNode11.Tag = "Plants"
        TreeNode11.Text = "Plants"
        TreeNode11.ToolTipText = "Plants"
        TreeNode12.Name = "LandscapeAccessories"
        TreeNode12.Tag = "Landscape Accessories"
        TreeNode12.Text = "Landscape Accessories"
        TreeNode12.ToolTipText = "Landscape Accessories"
        TreeNode13.Name = "Landscape"
        TreeNode13.Tag = "Landscape"
        TreeNode13.Text = "Landscape"
        TreeNode13.ToolTipText = "Landscape"
        TreeNode14.Name = "Fixtures"
        TreeNode14.Tag = "Fixtures"
        TreeNode14.Text = "Fixtures"
        TreeNode14.ToolTipText = "Fixtures"
        TreeNode15.Name = "Transformers"
        TreeNode15.Tag = "Transformers"
        TreeNode15.Text = "Transformers"
        TreeNode15.ToolTipText = "Transformers"
        TreeNode16.Name = "LightingAccessories"
        TreeNode16.Tag = "LightingAccessories"
        TreeNode16.Text = "Lighting Accessories"
        TreeNode16.ToolTipText = "Lighting Accessories"
        TreeNode17.Name = "Lighting"
        TreeNode17.Tag = "Lighting"
        TreeNode17.Text = "Lighting"
        TreeNode17.ToolTipText = "Lighting"
        TreeNode18.Name = "DrainageEquipment"
        TreeNode18.Tag = "DrainageEquipment"
        TreeNode18.Text = "Drainage Equipment"
        TreeNode18.ToolTipText = "Drainage Equipment"
        TreeNode19.Name = "DrainageAccessories"
        TreeNode19.Tag = "DrainageAccessories"
        TreeNode19.Text = "Drainage Accessories"
        TreeNode19.ToolTipText = "Drainage Accessories"
        TreeNode20.Name = "Drainage"
        TreeNode20.Tag = "Drainage"
        TreeNode20.Text = "Drainage"
        TreeNode20.ToolTipText = "Drainage"
        Me.tvMain.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode10, TreeNode13, TreeNode17, TreeNode20})
        Me.tvMain.Size = New System.Drawing.Size(314, 208)
        Me.tvMain.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(4, 70)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 25)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Category Filter:"
        '
        'cmbSelectionType
        '
        Me.cmbSelectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectionType.FormattingEnabled = True
        Me.cmbSelectionType.Items.AddRange(New Object() {"All Drawing Symbols", "Selected Symbols"})
        Me.cmbSelectionType.Location = New System.Drawing.Point(131, 38)
        Me.cmbSelectionType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSelectionType.Name = "cmbSelectionType"
        Me.cmbSelectionType.Size = New System.Drawing.Size(314, 24)
        Me.cmbSelectionType.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(4, 40)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 25)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Symbol Selection:"
        '
        'SfPanel3
        '
        Me.SfPanel3.BackColor = System.Drawing.SystemColors.Control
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
        Me.SfPanel3.Controls.Add(Me.Label9)
        Me.SfPanel3.Controls.Add(Me.txtDescription)
        Me.SfPanel3.Controls.Add(Me.Label8)
        Me.SfPanel3.Controls.Add(Me.txtLabelAngle)
        Me.SfPanel3.Controls.Add(Me.Label7)
        Me.SfPanel3.Controls.Add(Me.txtLabelOffset)
        Me.SfPanel3.Controls.Add(Me.chkFullDescription)
        Me.SfPanel3.Controls.Add(Me.Label5)
        Me.SfPanel3.Controls.Add(Me.cmbDescriptionType)
        Me.SfPanel3.Controls.Add(Me.Label6)
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel3.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel3.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel3.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel3.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel3.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel3.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel3.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.HeaderBorderSize = 1.0!
        Me.SfPanel3.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel3.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel3.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel3.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel3.HeaderFontShadow = False
        Me.SfPanel3.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel3.IsFixed = True
        Me.SfPanel3.Location = New System.Drawing.Point(0, 287)
        Me.SfPanel3.Margin = New System.Windows.Forms.Padding(4)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel3.Size = New System.Drawing.Size(451, 216)
        Me.SfPanel3.TabIndex = 1
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Label Settings"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 98)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(439, 49)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Symbol Labels can be modified in the Equipment Cost database."
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(131, 69)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(314, 22)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(4, 72)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(125, 25)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Description:"
        Me.Label8.Visible = False
        '
        'txtLabelAngle
        '
        Me.txtLabelAngle.Location = New System.Drawing.Point(131, 182)
        Me.txtLabelAngle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLabelAngle.Name = "txtLabelAngle"
        Me.txtLabelAngle.Size = New System.Drawing.Size(54, 22)
        Me.txtLabelAngle.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 182)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 25)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Label Angle:"
        '
        'txtLabelOffset
        '
        Me.txtLabelOffset.Location = New System.Drawing.Point(131, 155)
        Me.txtLabelOffset.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLabelOffset.Name = "txtLabelOffset"
        Me.txtLabelOffset.Size = New System.Drawing.Size(54, 22)
        Me.txtLabelOffset.TabIndex = 7
        '
        'chkFullDescription
        '
        Me.chkFullDescription.AutoSize = True
        Me.chkFullDescription.Location = New System.Drawing.Point(131, 71)
        Me.chkFullDescription.Margin = New System.Windows.Forms.Padding(4)
        Me.chkFullDescription.Name = "chkFullDescription"
        Me.chkFullDescription.Size = New System.Drawing.Size(156, 21)
        Me.chkFullDescription.TabIndex = 4
        Me.chkFullDescription.Text = "Use Full Description"
        Me.chkFullDescription.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 155)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 25)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Label Offset:"
        '
        'cmbDescriptionType
        '
        Me.cmbDescriptionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDescriptionType.FormattingEnabled = True
        Me.cmbDescriptionType.Items.AddRange(New Object() {"Use Symbol Label", "Use Description", "Custom Label"})
        Me.cmbDescriptionType.Location = New System.Drawing.Point(131, 35)
        Me.cmbDescriptionType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDescriptionType.Name = "cmbDescriptionType"
        Me.cmbDescriptionType.Size = New System.Drawing.Size(314, 24)
        Me.cmbDescriptionType.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 38)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(125, 25)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Description Type:"
        '
        'SfPanel1
        '
        Me.SfPanel1.BackColor = System.Drawing.SystemColors.Control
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
        Me.SfPanel1.Controls.Add(Me.chkUnderline)
        Me.SfPanel1.Controls.Add(Me.chkItalic)
        Me.SfPanel1.Controls.Add(Me.txtHeight)
        Me.SfPanel1.Controls.Add(Me.chkBold)
        Me.SfPanel1.Controls.Add(Me.Label2)
        Me.SfPanel1.Controls.Add(Me.cmbFont)
        Me.SfPanel1.Controls.Add(Me.Label1)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel1.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel1.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel1.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderBorderSize = 1.0!
        Me.SfPanel1.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel1.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel1.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.HeaderFontShadow = False
        Me.SfPanel1.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.Location = New System.Drawing.Point(0, 503)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(451, 120)
        Me.SfPanel1.TabIndex = 2
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Font Settings"
        '
        'chkUnderline
        '
        Me.chkUnderline.AutoSize = True
        Me.chkUnderline.Location = New System.Drawing.Point(358, 98)
        Me.chkUnderline.Margin = New System.Windows.Forms.Padding(4)
        Me.chkUnderline.Name = "chkUnderline"
        Me.chkUnderline.Size = New System.Drawing.Size(91, 21)
        Me.chkUnderline.TabIndex = 6
        Me.chkUnderline.Text = "Underline"
        Me.chkUnderline.UseVisualStyleBackColor = True
        '
        'chkItalic
        '
        Me.chkItalic.AutoSize = True
        Me.chkItalic.Location = New System.Drawing.Point(358, 69)
        Me.chkItalic.Margin = New System.Windows.Forms.Padding(4)
        Me.chkItalic.Name = "chkItalic"
        Me.chkItalic.Size = New System.Drawing.Size(58, 21)
        Me.chkItalic.TabIndex = 5
        Me.chkItalic.Text = "Italic"
        Me.chkItalic.UseVisualStyleBackColor = True
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(136, 64)
        Me.txtHeight.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(54, 22)
        Me.txtHeight.TabIndex = 3
        '
        'chkBold
        '
        Me.chkBold.AutoSize = True
        Me.chkBold.Location = New System.Drawing.Point(358, 40)
        Me.chkBold.Margin = New System.Windows.Forms.Padding(4)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(58, 21)
        Me.chkBold.TabIndex = 4
        Me.chkBold.Text = "Bold"
        Me.chkBold.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 65)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 25)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Text Height:"
        '
        'cmbFont
        '
        Me.cmbFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFont.FormattingEnabled = True
        Me.cmbFont.Location = New System.Drawing.Point(136, 35)
        Me.cmbFont.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFont.Name = "cmbFont"
        Me.cmbFont.Size = New System.Drawing.Size(150, 24)
        Me.cmbFont.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 38)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Font:"
        '
        'CsAutoSymbolLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(451, 652)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.SfPanel3)
        Me.Controls.Add(Me.SfPanel1)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CsAutoSymbolLabel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auto Symbol Label"
        Me.TopMost = True
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.SfPanel3.PerformLayout()
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents chkUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents chkItalic As System.Windows.Forms.CheckBox
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbFont As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents tvMain As System.Windows.Forms.TreeView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbSelectionType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents txtLabelAngle As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtLabelOffset As System.Windows.Forms.TextBox
    Friend WithEvents chkFullDescription As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbDescriptionType As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
