Partial Class CsQuickSelect
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsQuickSelect))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbEntityType = New System.Windows.Forms.ComboBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cmbProperties = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbOperator = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbValue = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tsProperties = New System.Windows.Forms.ToolStrip()
        Me.tsColor = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsColorInherited = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorBlack = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorDarkGrey = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorGray = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorLightGray = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorOrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorLime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorAqua = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorRoyalBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorViolet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsColorCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyle = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsActiveLineStyleInherited = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleContinous = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleDot = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleDash = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleLongDash = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleLongDashDash = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleDashDot = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleDashDotx2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineStyleDashDotx3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineThickness = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsActiveLineThicknessInherited = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveLineThicknessCustom = New System.Windows.Forms.ToolStripTextBox()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.btnSelectionModifierNew = New System.Windows.Forms.Button()
        Me.btnSelectionModifierAdd = New System.Windows.Forms.Button()
        Me.btnSelectionModifierRemove = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tsProperties.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 34)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Entity Type:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(135, 381)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(112, 34)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "&Apply"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cmbEntityType
        '
        Me.cmbEntityType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEntityType.FormattingEnabled = True
        Me.cmbEntityType.Location = New System.Drawing.Point(118, 4)
        Me.cmbEntityType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbEntityType.Name = "cmbEntityType"
        Me.cmbEntityType.Size = New System.Drawing.Size(242, 28)
        Me.cmbEntityType.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(256, 381)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 34)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cmbProperties
        '
        Me.cmbProperties.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProperties.FormattingEnabled = True
        Me.cmbProperties.Location = New System.Drawing.Point(118, 45)
        Me.cmbProperties.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbProperties.Name = "cmbProperties"
        Me.cmbProperties.Size = New System.Drawing.Size(242, 28)
        Me.cmbProperties.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 34)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Properties:"
        '
        'cmbOperator
        '
        Me.cmbOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOperator.FormattingEnabled = True
        Me.cmbOperator.Items.AddRange(New Object() {"= Equals", "<>Not Equal"})
        Me.cmbOperator.Location = New System.Drawing.Point(118, 86)
        Me.cmbOperator.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbOperator.Name = "cmbOperator"
        Me.cmbOperator.Size = New System.Drawing.Size(242, 28)
        Me.cmbOperator.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 90)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 34)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Operator:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 180)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 36)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Selection:"
        '
        'cmbValue
        '
        Me.cmbValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValue.FormattingEnabled = True
        Me.cmbValue.Location = New System.Drawing.Point(118, 126)
        Me.cmbValue.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbValue.Name = "cmbValue"
        Me.cmbValue.Size = New System.Drawing.Size(242, 28)
        Me.cmbValue.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 129)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 34)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Value:"
        '
        'tsProperties
        '
        Me.tsProperties.BackColor = System.Drawing.SystemColors.Control
        Me.tsProperties.Dock = System.Windows.Forms.DockStyle.None
        Me.tsProperties.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsProperties.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsProperties.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsProperties.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsColor, Me.tsActiveLineStyle, Me.tsActiveLineThickness})
        Me.tsProperties.Location = New System.Drawing.Point(12, 297)
        Me.tsProperties.Name = "tsProperties"
        Me.tsProperties.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.tsProperties.Size = New System.Drawing.Size(331, 38)
        Me.tsProperties.TabIndex = 13
        Me.tsProperties.Text = "ToolStrip1"
        '
        'tsColor
        '
        Me.tsColor.AutoSize = False
        Me.tsColor.BackColor = System.Drawing.SystemColors.Control
        Me.tsColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsColorInherited, Me.tsColorBlack, Me.tsColorDarkGrey, Me.tsColorGray, Me.tsColorLightGray, Me.tsColorWhite, Me.tsColorRed, Me.tsColorOrange, Me.tsColorYellow, Me.tsColorLime, Me.tsColorGreen, Me.tsColorAqua, Me.tsColorRoyalBlue, Me.tsColorBlue, Me.tsColorViolet, Me.tsColorMagenta, Me.tsColorCustom})
        Me.tsColor.ForeColor = System.Drawing.Color.Black
        Me.tsColor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsColor.Name = "tsColor"
        Me.tsColor.Size = New System.Drawing.Size(163, 22)
        Me.tsColor.Text = "Inherited"
        Me.tsColor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsColor.Visible = False
        '
        'tsColorInherited
        '
        Me.tsColorInherited.Image = Global.QuavaVio.My.Resources.Colors.NA
        Me.tsColorInherited.Name = "tsColorInherited"
        Me.tsColorInherited.Size = New System.Drawing.Size(215, 42)
        Me.tsColorInherited.Tag = "Inherited"
        Me.tsColorInherited.Text = "Inherited"
        '
        'tsColorBlack
        '
        Me.tsColorBlack.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorBlack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorBlack.Image = Global.QuavaVio.My.Resources.Colors.Black
        Me.tsColorBlack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsColorBlack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsColorBlack.Name = "tsColorBlack"
        Me.tsColorBlack.Size = New System.Drawing.Size(215, 42)
        Me.tsColorBlack.Tag = "0,0,0"
        Me.tsColorBlack.Text = "Black"
        '
        'tsColorDarkGrey
        '
        Me.tsColorDarkGrey.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorDarkGrey.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorDarkGrey.Image = Global.QuavaVio.My.Resources.Colors.DarkGray
        Me.tsColorDarkGrey.Name = "tsColorDarkGrey"
        Me.tsColorDarkGrey.Size = New System.Drawing.Size(215, 42)
        Me.tsColorDarkGrey.Tag = "70,70,70"
        Me.tsColorDarkGrey.Text = "Dark Gray"
        '
        'tsColorGray
        '
        Me.tsColorGray.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorGray.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorGray.Image = Global.QuavaVio.My.Resources.Colors.Gray
        Me.tsColorGray.Name = "tsColorGray"
        Me.tsColorGray.Size = New System.Drawing.Size(215, 42)
        Me.tsColorGray.Tag = "125,125,125"
        Me.tsColorGray.Text = "Gray"
        '
        'tsColorLightGray
        '
        Me.tsColorLightGray.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorLightGray.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorLightGray.Image = Global.QuavaVio.My.Resources.Colors.LightGray
        Me.tsColorLightGray.Name = "tsColorLightGray"
        Me.tsColorLightGray.Size = New System.Drawing.Size(215, 42)
        Me.tsColorLightGray.Tag = "200,200,200"
        Me.tsColorLightGray.Text = "Light Gray"
        '
        'tsColorWhite
        '
        Me.tsColorWhite.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorWhite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorWhite.Image = Global.QuavaVio.My.Resources.Colors.White
        Me.tsColorWhite.Name = "tsColorWhite"
        Me.tsColorWhite.Size = New System.Drawing.Size(215, 42)
        Me.tsColorWhite.Tag = "255,255,255"
        Me.tsColorWhite.Text = "White"
        '
        'tsColorRed
        '
        Me.tsColorRed.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorRed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorRed.Image = Global.QuavaVio.My.Resources.Colors.Red
        Me.tsColorRed.Name = "tsColorRed"
        Me.tsColorRed.Size = New System.Drawing.Size(215, 42)
        Me.tsColorRed.Tag = "255,0,0"
        Me.tsColorRed.Text = "Red"
        '
        'tsColorOrange
        '
        Me.tsColorOrange.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorOrange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorOrange.Image = Global.QuavaVio.My.Resources.Colors.Orange
        Me.tsColorOrange.Name = "tsColorOrange"
        Me.tsColorOrange.Size = New System.Drawing.Size(215, 42)
        Me.tsColorOrange.Tag = "255,125,0"
        Me.tsColorOrange.Text = "Orange"
        '
        'tsColorYellow
        '
        Me.tsColorYellow.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorYellow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorYellow.Image = Global.QuavaVio.My.Resources.Colors.Yellow
        Me.tsColorYellow.Name = "tsColorYellow"
        Me.tsColorYellow.Size = New System.Drawing.Size(215, 42)
        Me.tsColorYellow.Tag = "255,255,0"
        Me.tsColorYellow.Text = "Yellow"
        '
        'tsColorLime
        '
        Me.tsColorLime.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorLime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorLime.Image = Global.QuavaVio.My.Resources.Colors.Lime
        Me.tsColorLime.Name = "tsColorLime"
        Me.tsColorLime.Size = New System.Drawing.Size(215, 42)
        Me.tsColorLime.Tag = "125,255,0"
        Me.tsColorLime.Text = "Lime"
        '
        'tsColorGreen
        '
        Me.tsColorGreen.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorGreen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorGreen.Image = Global.QuavaVio.My.Resources.Colors.Green
        Me.tsColorGreen.Name = "tsColorGreen"
        Me.tsColorGreen.Size = New System.Drawing.Size(215, 42)
        Me.tsColorGreen.Tag = "0,200,0"
        Me.tsColorGreen.Text = "Green"
        '
        'tsColorAqua
        '
        Me.tsColorAqua.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorAqua.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorAqua.Image = Global.QuavaVio.My.Resources.Colors.Aqua
        Me.tsColorAqua.Name = "tsColorAqua"
        Me.tsColorAqua.Size = New System.Drawing.Size(215, 42)
        Me.tsColorAqua.Tag = "0,200,125"
        Me.tsColorAqua.Text = "Aqua"
        '
        'tsColorRoyalBlue
        '
        Me.tsColorRoyalBlue.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorRoyalBlue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorRoyalBlue.Image = Global.QuavaVio.My.Resources.Colors.RoyalBlue
        Me.tsColorRoyalBlue.Name = "tsColorRoyalBlue"
        Me.tsColorRoyalBlue.Size = New System.Drawing.Size(215, 42)
        Me.tsColorRoyalBlue.Tag = "0,125,200"
        Me.tsColorRoyalBlue.Text = "Royal Blue"
        '
        'tsColorBlue
        '
        Me.tsColorBlue.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorBlue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorBlue.Image = Global.QuavaVio.My.Resources.Colors.Blue
        Me.tsColorBlue.Name = "tsColorBlue"
        Me.tsColorBlue.Size = New System.Drawing.Size(215, 42)
        Me.tsColorBlue.Tag = "0,0,255"
        Me.tsColorBlue.Text = "Blue"
        '
        'tsColorViolet
        '
        Me.tsColorViolet.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorViolet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorViolet.Image = Global.QuavaVio.My.Resources.Colors.Violet
        Me.tsColorViolet.Name = "tsColorViolet"
        Me.tsColorViolet.Size = New System.Drawing.Size(215, 42)
        Me.tsColorViolet.Tag = "125,0,255"
        Me.tsColorViolet.Text = "Violet"
        '
        'tsColorMagenta
        '
        Me.tsColorMagenta.BackColor = System.Drawing.SystemColors.Control
        Me.tsColorMagenta.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tsColorMagenta.Image = Global.QuavaVio.My.Resources.Colors.Magenta
        Me.tsColorMagenta.Name = "tsColorMagenta"
        Me.tsColorMagenta.Size = New System.Drawing.Size(215, 42)
        Me.tsColorMagenta.Tag = "255,0,125"
        Me.tsColorMagenta.Text = "Magenta"
        '
        'tsColorCustom
        '
        Me.tsColorCustom.Image = Global.QuavaVio.My.Resources.Colors.NA
        Me.tsColorCustom.Name = "tsColorCustom"
        Me.tsColorCustom.Size = New System.Drawing.Size(215, 42)
        Me.tsColorCustom.Text = "Custom Color"
        '
        'tsActiveLineStyle
        '
        Me.tsActiveLineStyle.AutoSize = False
        Me.tsActiveLineStyle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsActiveLineStyleInherited, Me.tsActiveLineStyleContinous, Me.tsActiveLineStyleDot, Me.tsActiveLineStyleDash, Me.tsActiveLineStyleLongDash, Me.tsActiveLineStyleLongDashDash, Me.tsActiveLineStyleDashDot, Me.tsActiveLineStyleDashDotx2, Me.tsActiveLineStyleDashDotx3})
        Me.tsActiveLineStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsActiveLineStyle.Name = "tsActiveLineStyle"
        Me.tsActiveLineStyle.Size = New System.Drawing.Size(163, 22)
        '
        'tsActiveLineStyleInherited
        '
        Me.tsActiveLineStyleInherited.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsActiveLineStyleInherited.Name = "tsActiveLineStyleInherited"
        Me.tsActiveLineStyleInherited.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleInherited.Tag = "100"
        Me.tsActiveLineStyleInherited.Text = "Inherited"
        '
        'tsActiveLineStyleContinous
        '
        Me.tsActiveLineStyleContinous.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsActiveLineStyleContinous.Name = "tsActiveLineStyleContinous"
        Me.tsActiveLineStyleContinous.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleContinous.Tag = "0"
        Me.tsActiveLineStyleContinous.Text = "Continuous            _______________"
        '
        'tsActiveLineStyleDot
        '
        Me.tsActiveLineStyleDot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsActiveLineStyleDot.Name = "tsActiveLineStyleDot"
        Me.tsActiveLineStyleDot.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleDot.Tag = "1"
        Me.tsActiveLineStyleDot.Text = "Dot                         .............................."
        '
        'tsActiveLineStyleDash
        '
        Me.tsActiveLineStyleDash.Name = "tsActiveLineStyleDash"
        Me.tsActiveLineStyleDash.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleDash.Tag = "2"
        Me.tsActiveLineStyleDash.Text = "Dash                      _ _ _ _ _ _ _ _ _ _"
        '
        'tsActiveLineStyleLongDash
        '
        Me.tsActiveLineStyleLongDash.Name = "tsActiveLineStyleLongDash"
        Me.tsActiveLineStyleLongDash.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleLongDash.Tag = "3"
        Me.tsActiveLineStyleLongDash.Text = "Long Dash             __ __ __ __ __ __"
        '
        'tsActiveLineStyleLongDashDash
        '
        Me.tsActiveLineStyleLongDashDash.Name = "tsActiveLineStyleLongDashDash"
        Me.tsActiveLineStyleLongDashDash.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleLongDashDash.Tag = "4"
        Me.tsActiveLineStyleLongDashDash.Text = "Long Dash - Dash  __ _ __ _ __ _ __ "
        '
        'tsActiveLineStyleDashDot
        '
        Me.tsActiveLineStyleDashDot.Name = "tsActiveLineStyleDashDot"
        Me.tsActiveLineStyleDashDot.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleDashDot.Tag = "5"
        Me.tsActiveLineStyleDashDot.Text = "Dash - Dot              _ . _ . _ . _ . _ . _ ."
        '
        'tsActiveLineStyleDashDotx2
        '
        Me.tsActiveLineStyleDashDotx2.Name = "tsActiveLineStyleDashDotx2"
        Me.tsActiveLineStyleDashDotx2.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleDashDotx2.Tag = "6"
        Me.tsActiveLineStyleDashDotx2.Text = "Dash - Dot x 2        _ .. _ .. _ .. _ .. _ .."
        '
        'tsActiveLineStyleDashDotx3
        '
        Me.tsActiveLineStyleDashDotx3.Name = "tsActiveLineStyleDashDotx3"
        Me.tsActiveLineStyleDashDotx3.Size = New System.Drawing.Size(408, 34)
        Me.tsActiveLineStyleDashDotx3.Tag = "7"
        Me.tsActiveLineStyleDashDotx3.Text = "Dash - Dot x 3        _ ... _ ... _ ... _ ... _"
        '
        'tsActiveLineThickness
        '
        Me.tsActiveLineThickness.AutoSize = False
        Me.tsActiveLineThickness.BackColor = System.Drawing.SystemColors.Control
        Me.tsActiveLineThickness.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsActiveLineThicknessInherited, Me.tsActiveLineThicknessCustom})
        Me.tsActiveLineThickness.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsActiveLineThickness.Name = "tsActiveLineThickness"
        Me.tsActiveLineThickness.Size = New System.Drawing.Size(163, 22)
        Me.tsActiveLineThickness.Text = "Inherited"
        '
        'tsActiveLineThicknessInherited
        '
        Me.tsActiveLineThicknessInherited.Name = "tsActiveLineThicknessInherited"
        Me.tsActiveLineThicknessInherited.Size = New System.Drawing.Size(270, 34)
        Me.tsActiveLineThicknessInherited.Text = "Inherited"
        '
        'tsActiveLineThicknessCustom
        '
        Me.tsActiveLineThicknessCustom.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tsActiveLineThicknessCustom.Name = "tsActiveLineThicknessCustom"
        Me.tsActiveLineThicknessCustom.Size = New System.Drawing.Size(100, 31)
        Me.tsActiveLineThicknessCustom.Text = ".01"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(12, 262)
        Me.txtValue.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(242, 26)
        Me.txtValue.TabIndex = 12
        '
        'btnSelectionModifierNew
        '
        Me.btnSelectionModifierNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectionModifierNew.Image = CType(resources.GetObject("btnSelectionModifierNew.Image"), System.Drawing.Image)
        Me.btnSelectionModifierNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectionModifierNew.Location = New System.Drawing.Point(118, 172)
        Me.btnSelectionModifierNew.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSelectionModifierNew.Name = "btnSelectionModifierNew"
        Me.btnSelectionModifierNew.Size = New System.Drawing.Size(244, 39)
        Me.btnSelectionModifierNew.TabIndex = 9
        Me.btnSelectionModifierNew.Text = "Overwrite Selection"
        Me.btnSelectionModifierNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSelectionModifierNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelectionModifierNew.UseVisualStyleBackColor = True
        '
        'btnSelectionModifierAdd
        '
        Me.btnSelectionModifierAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectionModifierAdd.Image = CType(resources.GetObject("btnSelectionModifierAdd.Image"), System.Drawing.Image)
        Me.btnSelectionModifierAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectionModifierAdd.Location = New System.Drawing.Point(118, 213)
        Me.btnSelectionModifierAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSelectionModifierAdd.Name = "btnSelectionModifierAdd"
        Me.btnSelectionModifierAdd.Size = New System.Drawing.Size(244, 39)
        Me.btnSelectionModifierAdd.TabIndex = 10
        Me.btnSelectionModifierAdd.Text = "Append to Selection"
        Me.btnSelectionModifierAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelectionModifierAdd.UseVisualStyleBackColor = True
        '
        'btnSelectionModifierRemove
        '
        Me.btnSelectionModifierRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectionModifierRemove.Image = CType(resources.GetObject("btnSelectionModifierRemove.Image"), System.Drawing.Image)
        Me.btnSelectionModifierRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectionModifierRemove.Location = New System.Drawing.Point(118, 254)
        Me.btnSelectionModifierRemove.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSelectionModifierRemove.Name = "btnSelectionModifierRemove"
        Me.btnSelectionModifierRemove.Size = New System.Drawing.Size(244, 39)
        Me.btnSelectionModifierRemove.TabIndex = 11
        Me.btnSelectionModifierRemove.Text = "Remove from Selection"
        Me.btnSelectionModifierRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelectionModifierRemove.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtValue)
        Me.Panel1.Controls.Add(Me.tsProperties)
        Me.Panel1.Controls.Add(Me.cmbProperties)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.cmbOperator)
        Me.Panel1.Controls.Add(Me.cmbEntityType)
        Me.Panel1.Controls.Add(Me.btnSelectionModifierRemove)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnSelectionModifierAdd)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btnSelectionModifierNew)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cmbValue)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(374, 420)
        Me.Panel1.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(120, 340)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 30)
        Me.Label7.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 340)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 20)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Total Entities:"
        '
        'CsQuickSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1174, 532)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsQuickSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Quick Select"
        Me.TopMost = True
        Me.tsProperties.ResumeLayout(False)
        Me.tsProperties.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
End Class
