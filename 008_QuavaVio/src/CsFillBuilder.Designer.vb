Partial Class CsFillBuilder
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsFillBuilder))
        Me.ilMain = New System.Windows.Forms.ImageList(Me.components)
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.chkHideEntityOutline = New System.Windows.Forms.CheckBox()
        Me.txtRenderScale = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRenderAngle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbRenderType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.lblSolidColor = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SfPanel5 = New SF_Panel.SFPanel()
        Me.txtLinearGradiantAngle = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblLinearGradiantColor2 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblLinearGradiantColor1 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.SfPanel6 = New SF_Panel.SFPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picRadiantGradiantCenter = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblRadialGradiantColor2 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblRadialGradiantColor1 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.SfPanel7 = New SF_Panel.SFPanel()
        Me.btnReloadHatches = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtScale = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtHatchAngle = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblHatchBackgroundColor = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lblHatchColor = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.SfPanel9 = New SF_Panel.SFPanel()
        Me.panelFillImage = New System.Windows.Forms.Panel()
        Me.btnImageSelect = New System.Windows.Forms.Button()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.txtImageScale = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtImageAngle = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.SfPanel8 = New SF_Panel.SFPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.SfPanel10 = New SF_Panel.SFPanel()
        Me.dgTemplates = New System.Windows.Forms.DataGridView()
        Me.colImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.panelRenderPreview = New System.Windows.Forms.Panel()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.ElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnTemplate = New System.Windows.Forms.Button()
        Me.ilMain32 = New System.Windows.Forms.ImageList(Me.components)
        Me.sliderSolidOpacity = New QuavaVio.CsSliderNumBox()
        Me.sliderLinearGradiantOpacity2 = New QuavaVio.CsSliderNumBox()
        Me.sliderLinearGradiantOpacity1 = New QuavaVio.CsSliderNumBox()
        Me.sliderRadialGradiantOpacity2 = New QuavaVio.CsSliderNumBox()
        Me.sliderRadialGradiantOpacity1 = New QuavaVio.CsSliderNumBox()
        Me.sliderHatchBackgroundOpacity = New QuavaVio.CsSliderNumBox()
        Me.sliderHatchOpacity = New QuavaVio.CsSliderNumBox()
        Me.cmbHatchPattern = New QuavaVio.CsHatchComboBox()
        Me.sliderImageOpacity = New QuavaVio.CsSliderNumBox()
        Me.SfPanel1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SfPanel5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SfPanel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picRadiantGradiantCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.SfPanel7.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.SfPanel9.SuspendLayout()
        Me.panelFillImage.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.SfPanel8.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.SfPanel10.SuspendLayout()
        CType(Me.dgTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelRenderPreview.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilMain
        '
        Me.ilMain.ImageStream = CType(resources.GetObject("ilMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilMain.TransparentColor = System.Drawing.Color.Transparent
        Me.ilMain.Images.SetKeyName(0, "none.bmp")
        Me.ilMain.Images.SetKeyName(1, "solid.bmp")
        Me.ilMain.Images.SetKeyName(2, "linear.bmp")
        Me.ilMain.Images.SetKeyName(3, "radial.bmp")
        Me.ilMain.Images.SetKeyName(4, "hatch.bmp")
        Me.ilMain.Images.SetKeyName(5, "inherited.bmp")
        Me.ilMain.Images.SetKeyName(6, "image.bmp")
        Me.ilMain.Images.SetKeyName(7, "template.bmp")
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
        Me.SfPanel1.BodyBorderSize = 0.0!
        Me.SfPanel1.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel1.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.chkHideEntityOutline)
        Me.SfPanel1.Controls.Add(Me.txtRenderScale)
        Me.SfPanel1.Controls.Add(Me.Label3)
        Me.SfPanel1.Controls.Add(Me.txtRenderAngle)
        Me.SfPanel1.Controls.Add(Me.Label2)
        Me.SfPanel1.Controls.Add(Me.cmbRenderType)
        Me.SfPanel1.Controls.Add(Me.Label1)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Fill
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
        Me.SfPanel1.Location = New System.Drawing.Point(10, 0)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(631, 168)
        Me.SfPanel1.TabIndex = 5
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Fill Render Settings"
        '
        'chkHideEntityOutline
        '
        Me.chkHideEntityOutline.AutoSize = True
        Me.chkHideEntityOutline.Location = New System.Drawing.Point(100, 138)
        Me.chkHideEntityOutline.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkHideEntityOutline.Name = "chkHideEntityOutline"
        Me.chkHideEntityOutline.Size = New System.Drawing.Size(152, 27)
        Me.chkHideEntityOutline.TabIndex = 52
        Me.chkHideEntityOutline.Text = "Hide Fill Border"
        Me.chkHideEntityOutline.UseVisualStyleBackColor = True
        '
        'txtRenderScale
        '
        Me.txtRenderScale.Location = New System.Drawing.Point(246, 76)
        Me.txtRenderScale.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtRenderScale.Name = "txtRenderScale"
        Me.txtRenderScale.Size = New System.Drawing.Size(50, 29)
        Me.txtRenderScale.TabIndex = 51
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(171, 84)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 19)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Scale:"
        '
        'txtRenderAngle
        '
        Me.txtRenderAngle.Location = New System.Drawing.Point(100, 76)
        Me.txtRenderAngle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtRenderAngle.Name = "txtRenderAngle"
        Me.txtRenderAngle.Size = New System.Drawing.Size(50, 29)
        Me.txtRenderAngle.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 82)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 19)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Angle:"
        '
        'cmbRenderType
        '
        Me.cmbRenderType.FormattingEnabled = True
        Me.cmbRenderType.Items.AddRange(New Object() {"None", "Pencil Light", "Pencil Medium", "Pencil Heavy", "Water Color Light", "Water Color Medium", "Water Color Heavy", "Rough Soft", "Rough Hard"})
        Me.cmbRenderType.Location = New System.Drawing.Point(100, 42)
        Me.cmbRenderType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbRenderType.Name = "cmbRenderType"
        Me.cmbRenderType.Size = New System.Drawing.Size(196, 31)
        Me.cmbRenderType.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 48)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 19)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Type:"
        '
        'tabMain
        '
        Me.tabMain.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Controls.Add(Me.TabPage2)
        Me.tabMain.Controls.Add(Me.TabPage3)
        Me.tabMain.Controls.Add(Me.TabPage4)
        Me.tabMain.Controls.Add(Me.TabPage5)
        Me.tabMain.Controls.Add(Me.TabPage7)
        Me.tabMain.Controls.Add(Me.TabPage6)
        Me.tabMain.Controls.Add(Me.TabPage8)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.ImageList = Me.ilMain
        Me.tabMain.ItemSize = New System.Drawing.Size(26, 24)
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Padding = New System.Drawing.Point(5, 5)
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.ShowToolTips = True
        Me.tabMain.Size = New System.Drawing.Size(786, 188)
        Me.tabMain.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabMain.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SfPanel4)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 28)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(778, 156)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Tag = "0"
        Me.TabPage1.ToolTipText = "No Fill"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SfPanel4
        '
        Me.SfPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel4.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel4.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel4.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel4.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel4.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel4.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.BodyBorderSize = 0.0!
        Me.SfPanel4.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel4.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel4.Collapsed = False
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel4.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel4.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel4.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel4.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel4.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel4.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.HeaderBorderSize = 1.0!
        Me.SfPanel4.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel4.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel4.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel4.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel4.HeaderFontShadow = False
        Me.SfPanel4.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel4.IsFixed = True
        Me.SfPanel4.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel4.TabIndex = 36
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel4"
        Me.SfPanel4.TitleText = "No Fill"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SfPanel3)
        Me.TabPage2.ImageIndex = 1
        Me.TabPage2.Location = New System.Drawing.Point(4, 28)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(778, 156)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Tag = "1"
        Me.TabPage2.ToolTipText = "Solid"
        Me.TabPage2.UseVisualStyleBackColor = True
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
        Me.SfPanel3.BodyBorderSize = 0.0!
        Me.SfPanel3.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel3.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel3.Collapsed = False
        Me.SfPanel3.Controls.Add(Me.sliderSolidOpacity)
        Me.SfPanel3.Controls.Add(Me.lblSolidColor)
        Me.SfPanel3.Controls.Add(Me.Label9)
        Me.SfPanel3.Controls.Add(Me.Label8)
        Me.SfPanel3.Controls.Add(Me.Label4)
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Fill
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
        Me.SfPanel3.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel3.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel3.TabIndex = 34
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Solid Fill"
        '
        'lblSolidColor
        '
        Me.lblSolidColor.BackColor = System.Drawing.Color.Black
        Me.lblSolidColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSolidColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSolidColor.Location = New System.Drawing.Point(117, 70)
        Me.lblSolidColor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSolidColor.Name = "lblSolidColor"
        Me.lblSolidColor.Size = New System.Drawing.Size(82, 29)
        Me.lblSolidColor.TabIndex = 32
        Me.lblSolidColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(4, 78)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 19)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Color:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(208, 46)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 19)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Opacity:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(112, 46)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 19)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Color:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SfPanel5)
        Me.TabPage3.ImageIndex = 2
        Me.TabPage3.Location = New System.Drawing.Point(4, 28)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(778, 156)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Tag = "2"
        Me.TabPage3.ToolTipText = "Linear Gradiant"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SfPanel5
        '
        Me.SfPanel5.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel5.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel5.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel5.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel5.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel5.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel5.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel5.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.BodyBorderSize = 0.0!
        Me.SfPanel5.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel5.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel5.Collapsed = False
        Me.SfPanel5.Controls.Add(Me.sliderLinearGradiantOpacity2)
        Me.SfPanel5.Controls.Add(Me.sliderLinearGradiantOpacity1)
        Me.SfPanel5.Controls.Add(Me.txtLinearGradiantAngle)
        Me.SfPanel5.Controls.Add(Me.Label18)
        Me.SfPanel5.Controls.Add(Me.lblLinearGradiantColor2)
        Me.SfPanel5.Controls.Add(Me.Label19)
        Me.SfPanel5.Controls.Add(Me.lblLinearGradiantColor1)
        Me.SfPanel5.Controls.Add(Me.Label23)
        Me.SfPanel5.Controls.Add(Me.Label20)
        Me.SfPanel5.Controls.Add(Me.Label21)
        Me.SfPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel5.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel5.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel5.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel5.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel5.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel5.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel5.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.HeaderBorderSize = 1.0!
        Me.SfPanel5.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel5.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel5.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel5.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel5.HeaderFontShadow = False
        Me.SfPanel5.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel5.IsFixed = True
        Me.SfPanel5.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel5.Name = "SfPanel5"
        Me.SfPanel5.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel5.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel5.TabIndex = 35
        Me.SfPanel5.Tag = Nothing
        Me.SfPanel5.Text = "SfPanel5"
        Me.SfPanel5.TitleText = "Linear Gradiant"
        '
        'txtLinearGradiantAngle
        '
        Me.txtLinearGradiantAngle.Location = New System.Drawing.Point(540, 68)
        Me.txtLinearGradiantAngle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLinearGradiantAngle.Name = "txtLinearGradiantAngle"
        Me.txtLinearGradiantAngle.Size = New System.Drawing.Size(50, 29)
        Me.txtLinearGradiantAngle.TabIndex = 48
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(453, 74)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(55, 19)
        Me.Label18.TabIndex = 47
        Me.Label18.Text = "Angle:"
        '
        'lblLinearGradiantColor2
        '
        Me.lblLinearGradiantColor2.BackColor = System.Drawing.Color.Black
        Me.lblLinearGradiantColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLinearGradiantColor2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinearGradiantColor2.Location = New System.Drawing.Point(122, 106)
        Me.lblLinearGradiantColor2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLinearGradiantColor2.Name = "lblLinearGradiantColor2"
        Me.lblLinearGradiantColor2.Size = New System.Drawing.Size(82, 29)
        Me.lblLinearGradiantColor2.TabIndex = 41
        Me.lblLinearGradiantColor2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(4, 111)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(82, 19)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = "End Color"
        '
        'lblLinearGradiantColor1
        '
        Me.lblLinearGradiantColor1.BackColor = System.Drawing.Color.Black
        Me.lblLinearGradiantColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLinearGradiantColor1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinearGradiantColor1.Location = New System.Drawing.Point(122, 69)
        Me.lblLinearGradiantColor1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLinearGradiantColor1.Name = "lblLinearGradiantColor1"
        Me.lblLinearGradiantColor1.Size = New System.Drawing.Size(82, 29)
        Me.lblLinearGradiantColor1.TabIndex = 38
        Me.lblLinearGradiantColor1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(4, 74)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(92, 19)
        Me.Label23.TabIndex = 37
        Me.Label23.Text = "Start Color:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(213, 44)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 19)
        Me.Label20.TabIndex = 33
        Me.Label20.Text = "Opacity"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(117, 44)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(53, 19)
        Me.Label21.TabIndex = 32
        Me.Label21.Text = "Color:"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.SfPanel6)
        Me.TabPage4.ImageIndex = 3
        Me.TabPage4.Location = New System.Drawing.Point(4, 28)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(778, 156)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Tag = "3"
        Me.TabPage4.ToolTipText = "Radial Gradiant"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'SfPanel6
        '
        Me.SfPanel6.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel6.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel6.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel6.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel6.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel6.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel6.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel6.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel6.BodyBorderSize = 0.0!
        Me.SfPanel6.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel6.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel6.Collapsed = False
        Me.SfPanel6.Controls.Add(Me.sliderRadialGradiantOpacity2)
        Me.SfPanel6.Controls.Add(Me.sliderRadialGradiantOpacity1)
        Me.SfPanel6.Controls.Add(Me.Panel1)
        Me.SfPanel6.Controls.Add(Me.Label5)
        Me.SfPanel6.Controls.Add(Me.lblRadialGradiantColor2)
        Me.SfPanel6.Controls.Add(Me.Label25)
        Me.SfPanel6.Controls.Add(Me.lblRadialGradiantColor1)
        Me.SfPanel6.Controls.Add(Me.Label27)
        Me.SfPanel6.Controls.Add(Me.Label28)
        Me.SfPanel6.Controls.Add(Me.Label29)
        Me.SfPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel6.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel6.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel6.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel6.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel6.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel6.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel6.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel6.HeaderBorderSize = 1.0!
        Me.SfPanel6.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel6.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel6.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel6.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel6.HeaderFontShadow = False
        Me.SfPanel6.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel6.IsFixed = True
        Me.SfPanel6.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel6.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel6.Name = "SfPanel6"
        Me.SfPanel6.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel6.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel6.TabIndex = 36
        Me.SfPanel6.Tag = Nothing
        Me.SfPanel6.Text = "SfPanel6"
        Me.SfPanel6.TitleText = "Radial Gradiant"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.picRadiantGradiantCenter)
        Me.Panel1.Location = New System.Drawing.Point(513, 68)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(62, 62)
        Me.Panel1.TabIndex = 50
        '
        'picRadiantGradiantCenter
        '
        Me.picRadiantGradiantCenter.BackColor = System.Drawing.Color.White
        Me.picRadiantGradiantCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picRadiantGradiantCenter.Location = New System.Drawing.Point(0, 0)
        Me.picRadiantGradiantCenter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.picRadiantGradiantCenter.Name = "picRadiantGradiantCenter"
        Me.picRadiantGradiantCenter.Size = New System.Drawing.Size(60, 60)
        Me.picRadiantGradiantCenter.TabIndex = 49
        Me.picRadiantGradiantCenter.TabStop = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(478, 38)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 30)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Gradiant Center:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRadialGradiantColor2
        '
        Me.lblRadialGradiantColor2.BackColor = System.Drawing.Color.Black
        Me.lblRadialGradiantColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRadialGradiantColor2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRadialGradiantColor2.Location = New System.Drawing.Point(122, 106)
        Me.lblRadialGradiantColor2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRadialGradiantColor2.Name = "lblRadialGradiantColor2"
        Me.lblRadialGradiantColor2.Size = New System.Drawing.Size(82, 29)
        Me.lblRadialGradiantColor2.TabIndex = 41
        Me.lblRadialGradiantColor2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(4, 111)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(82, 19)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "End Color"
        '
        'lblRadialGradiantColor1
        '
        Me.lblRadialGradiantColor1.BackColor = System.Drawing.Color.Black
        Me.lblRadialGradiantColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRadialGradiantColor1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRadialGradiantColor1.Location = New System.Drawing.Point(122, 69)
        Me.lblRadialGradiantColor1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRadialGradiantColor1.Name = "lblRadialGradiantColor1"
        Me.lblRadialGradiantColor1.Size = New System.Drawing.Size(82, 29)
        Me.lblRadialGradiantColor1.TabIndex = 38
        Me.lblRadialGradiantColor1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(4, 74)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(92, 19)
        Me.Label27.TabIndex = 37
        Me.Label27.Text = "Start Color:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(213, 44)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(65, 19)
        Me.Label28.TabIndex = 33
        Me.Label28.Text = "Opacity"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(117, 44)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(53, 19)
        Me.Label29.TabIndex = 32
        Me.Label29.Text = "Color:"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.SfPanel7)
        Me.TabPage5.ImageIndex = 4
        Me.TabPage5.Location = New System.Drawing.Point(4, 28)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(778, 156)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Tag = "4"
        Me.TabPage5.ToolTipText = "Hatch"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'SfPanel7
        '
        Me.SfPanel7.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel7.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel7.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel7.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel7.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel7.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel7.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel7.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel7.BodyBorderSize = 0.0!
        Me.SfPanel7.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel7.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel7.Collapsed = False
        Me.SfPanel7.Controls.Add(Me.sliderHatchBackgroundOpacity)
        Me.SfPanel7.Controls.Add(Me.sliderHatchOpacity)
        Me.SfPanel7.Controls.Add(Me.cmbHatchPattern)
        Me.SfPanel7.Controls.Add(Me.btnReloadHatches)
        Me.SfPanel7.Controls.Add(Me.Label38)
        Me.SfPanel7.Controls.Add(Me.txtScale)
        Me.SfPanel7.Controls.Add(Me.Label37)
        Me.SfPanel7.Controls.Add(Me.txtHatchAngle)
        Me.SfPanel7.Controls.Add(Me.Label36)
        Me.SfPanel7.Controls.Add(Me.lblHatchBackgroundColor)
        Me.SfPanel7.Controls.Add(Me.Label31)
        Me.SfPanel7.Controls.Add(Me.lblHatchColor)
        Me.SfPanel7.Controls.Add(Me.Label33)
        Me.SfPanel7.Controls.Add(Me.Label34)
        Me.SfPanel7.Controls.Add(Me.Label35)
        Me.SfPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel7.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel7.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel7.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel7.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel7.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel7.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel7.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel7.HeaderBorderSize = 1.0!
        Me.SfPanel7.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel7.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel7.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel7.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel7.HeaderFontShadow = False
        Me.SfPanel7.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel7.IsFixed = True
        Me.SfPanel7.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel7.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel7.Name = "SfPanel7"
        Me.SfPanel7.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel7.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel7.TabIndex = 36
        Me.SfPanel7.Tag = Nothing
        Me.SfPanel7.Text = "SfPanel7"
        Me.SfPanel7.TitleText = "Hatching Pattern"
        '
        'btnReloadHatches
        '
        Me.btnReloadHatches.Location = New System.Drawing.Point(0, 33)
        Me.btnReloadHatches.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnReloadHatches.Name = "btnReloadHatches"
        Me.btnReloadHatches.Size = New System.Drawing.Size(40, 34)
        Me.btnReloadHatches.TabIndex = 37
        Me.btnReloadHatches.Text = "&Reload"
        Me.btnReloadHatches.UseVisualStyleBackColor = True
        Me.btnReloadHatches.Visible = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(363, 75)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(66, 19)
        Me.Label38.TabIndex = 47
        Me.Label38.Text = "Pattern:"
        '
        'txtScale
        '
        Me.txtScale.Location = New System.Drawing.Point(585, 102)
        Me.txtScale.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtScale.Name = "txtScale"
        Me.txtScale.Size = New System.Drawing.Size(50, 29)
        Me.txtScale.TabIndex = 46
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(519, 111)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(55, 19)
        Me.Label37.TabIndex = 45
        Me.Label37.Text = "Scale:"
        '
        'txtHatchAngle
        '
        Me.txtHatchAngle.Location = New System.Drawing.Point(442, 102)
        Me.txtHatchAngle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtHatchAngle.Name = "txtHatchAngle"
        Me.txtHatchAngle.Size = New System.Drawing.Size(50, 29)
        Me.txtHatchAngle.TabIndex = 44
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(363, 108)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(55, 19)
        Me.Label36.TabIndex = 43
        Me.Label36.Text = "Angle:"
        '
        'lblHatchBackgroundColor
        '
        Me.lblHatchBackgroundColor.BackColor = System.Drawing.Color.Black
        Me.lblHatchBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHatchBackgroundColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHatchBackgroundColor.Location = New System.Drawing.Point(122, 106)
        Me.lblHatchBackgroundColor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHatchBackgroundColor.Name = "lblHatchBackgroundColor"
        Me.lblHatchBackgroundColor.Size = New System.Drawing.Size(82, 29)
        Me.lblHatchBackgroundColor.TabIndex = 41
        Me.lblHatchBackgroundColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(4, 111)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(95, 19)
        Me.Label31.TabIndex = 40
        Me.Label31.Text = "Back Color:"
        '
        'lblHatchColor
        '
        Me.lblHatchColor.BackColor = System.Drawing.Color.Black
        Me.lblHatchColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHatchColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHatchColor.Location = New System.Drawing.Point(122, 69)
        Me.lblHatchColor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHatchColor.Name = "lblHatchColor"
        Me.lblHatchColor.Size = New System.Drawing.Size(82, 29)
        Me.lblHatchColor.TabIndex = 38
        Me.lblHatchColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(4, 74)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(92, 19)
        Me.Label33.TabIndex = 37
        Me.Label33.Text = "Fore Color:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(213, 44)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(65, 19)
        Me.Label34.TabIndex = 33
        Me.Label34.Text = "Opacity"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(117, 44)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(53, 19)
        Me.Label35.TabIndex = 32
        Me.Label35.Text = "Color:"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.SfPanel9)
        Me.TabPage7.ImageIndex = 6
        Me.TabPage7.Location = New System.Drawing.Point(4, 28)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(778, 156)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Tag = "6"
        Me.TabPage7.ToolTipText = "Image"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'SfPanel9
        '
        Me.SfPanel9.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel9.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel9.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel9.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel9.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel9.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel9.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel9.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel9.BodyBorderSize = 0.0!
        Me.SfPanel9.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel9.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel9.Collapsed = False
        Me.SfPanel9.Controls.Add(Me.sliderImageOpacity)
        Me.SfPanel9.Controls.Add(Me.panelFillImage)
        Me.SfPanel9.Controls.Add(Me.txtImageScale)
        Me.SfPanel9.Controls.Add(Me.Label7)
        Me.SfPanel9.Controls.Add(Me.txtImageAngle)
        Me.SfPanel9.Controls.Add(Me.Label10)
        Me.SfPanel9.Controls.Add(Me.Label14)
        Me.SfPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel9.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel9.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel9.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel9.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel9.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel9.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel9.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel9.HeaderBorderSize = 1.0!
        Me.SfPanel9.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel9.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel9.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel9.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel9.HeaderFontShadow = False
        Me.SfPanel9.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel9.IsFixed = True
        Me.SfPanel9.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel9.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel9.Name = "SfPanel9"
        Me.SfPanel9.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel9.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel9.TabIndex = 37
        Me.SfPanel9.Tag = Nothing
        Me.SfPanel9.Text = "SfPanel9"
        Me.SfPanel9.TitleText = "Image Fill"
        '
        'panelFillImage
        '
        Me.panelFillImage.BackColor = System.Drawing.Color.SteelBlue
        Me.panelFillImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelFillImage.Controls.Add(Me.btnImageSelect)
        Me.panelFillImage.Controls.Add(Me.picImage)
        Me.panelFillImage.Location = New System.Drawing.Point(10, 40)
        Me.panelFillImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.panelFillImage.Name = "panelFillImage"
        Me.panelFillImage.Size = New System.Drawing.Size(119, 89)
        Me.panelFillImage.TabIndex = 52
        '
        'btnImageSelect
        '
        Me.btnImageSelect.BackColor = System.Drawing.Color.White
        Me.btnImageSelect.BackgroundImage = CType(resources.GetObject("btnImageSelect.BackgroundImage"), System.Drawing.Image)
        Me.btnImageSelect.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnImageSelect.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnImageSelect.FlatAppearance.BorderSize = 0
        Me.btnImageSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImageSelect.Location = New System.Drawing.Point(91, 0)
        Me.btnImageSelect.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnImageSelect.Name = "btnImageSelect"
        Me.btnImageSelect.Size = New System.Drawing.Size(26, 87)
        Me.btnImageSelect.TabIndex = 52
        Me.btnImageSelect.UseVisualStyleBackColor = False
        '
        'picImage
        '
        Me.picImage.BackColor = System.Drawing.Color.White
        Me.picImage.Dock = System.Windows.Forms.DockStyle.Left
        Me.picImage.Location = New System.Drawing.Point(0, 0)
        Me.picImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(90, 87)
        Me.picImage.TabIndex = 51
        Me.picImage.TabStop = False
        '
        'txtImageScale
        '
        Me.txtImageScale.Location = New System.Drawing.Point(386, 94)
        Me.txtImageScale.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtImageScale.Name = "txtImageScale"
        Me.txtImageScale.Size = New System.Drawing.Size(50, 29)
        Me.txtImageScale.TabIndex = 50
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(327, 104)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 19)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "Scale:"
        '
        'txtImageAngle
        '
        Me.txtImageAngle.Location = New System.Drawing.Point(255, 94)
        Me.txtImageAngle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtImageAngle.Name = "txtImageAngle"
        Me.txtImageAngle.Size = New System.Drawing.Size(50, 29)
        Me.txtImageAngle.TabIndex = 48
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(176, 100)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 19)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "Angle:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(176, 54)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 19)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "Opacity"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.SfPanel8)
        Me.TabPage6.ImageIndex = 5
        Me.TabPage6.Location = New System.Drawing.Point(4, 28)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(778, 156)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Tag = "5"
        Me.TabPage6.ToolTipText = "Inherited"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'SfPanel8
        '
        Me.SfPanel8.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel8.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel8.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel8.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel8.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel8.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel8.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel8.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel8.BodyBorderSize = 0.0!
        Me.SfPanel8.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel8.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel8.Collapsed = False
        Me.SfPanel8.Controls.Add(Me.Label6)
        Me.SfPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel8.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel8.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel8.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel8.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel8.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel8.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel8.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel8.HeaderBorderSize = 1.0!
        Me.SfPanel8.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel8.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel8.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel8.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel8.HeaderFontShadow = False
        Me.SfPanel8.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel8.IsFixed = True
        Me.SfPanel8.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel8.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel8.Name = "SfPanel8"
        Me.SfPanel8.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel8.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel8.TabIndex = 35
        Me.SfPanel8.Tag = Nothing
        Me.SfPanel8.Text = "SfPanel8"
        Me.SfPanel8.TitleText = "Inherited"
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(0, 40)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(778, 116)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.SfPanel10)
        Me.TabPage8.ImageIndex = 7
        Me.TabPage8.Location = New System.Drawing.Point(4, 28)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(778, 156)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Tag = "Template"
        Me.TabPage8.ToolTipText = "Templates"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'SfPanel10
        '
        Me.SfPanel10.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel10.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel10.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel10.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel10.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel10.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel10.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel10.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel10.BodyBorderSize = 0.0!
        Me.SfPanel10.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel10.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel10.Collapsed = False
        Me.SfPanel10.Controls.Add(Me.dgTemplates)
        Me.SfPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel10.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel10.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel10.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel10.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel10.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel10.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel10.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel10.HeaderBorderSize = 1.0!
        Me.SfPanel10.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel10.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel10.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel10.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel10.HeaderFontShadow = False
        Me.SfPanel10.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel10.IsFixed = True
        Me.SfPanel10.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel10.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel10.Name = "SfPanel10"
        Me.SfPanel10.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel10.Size = New System.Drawing.Size(778, 156)
        Me.SfPanel10.TabIndex = 36
        Me.SfPanel10.Tag = Nothing
        Me.SfPanel10.Text = "SfPanel10"
        Me.SfPanel10.TitleText = "Fill Templates"
        '
        'dgTemplates
        '
        Me.dgTemplates.AllowUserToAddRows = False
        Me.dgTemplates.AllowUserToDeleteRows = False
        Me.dgTemplates.AllowUserToResizeColumns = False
        Me.dgTemplates.AllowUserToResizeRows = False
        Me.dgTemplates.BackgroundColor = System.Drawing.Color.White
        Me.dgTemplates.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTemplates.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colImage, Me.colName, Me.colType})
        Me.dgTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgTemplates.Location = New System.Drawing.Point(0, 40)
        Me.dgTemplates.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgTemplates.MultiSelect = False
        Me.dgTemplates.Name = "dgTemplates"
        Me.dgTemplates.RowHeadersVisible = False
        Me.dgTemplates.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgTemplates.Size = New System.Drawing.Size(778, 116)
        Me.dgTemplates.TabIndex = 0
        '
        'colImage
        '
        Me.colImage.HeaderText = ""
        Me.colImage.Name = "colImage"
        Me.colImage.ReadOnly = True
        Me.colImage.Width = 94
        '
        'colName
        '
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colName.Width = 200
        '
        'colType
        '
        Me.colType.HeaderText = "Type"
        Me.colType.Name = "colType"
        Me.colType.ReadOnly = True
        Me.colType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colType.Width = 120
        '
        'panelRenderPreview
        '
        Me.panelRenderPreview.Controls.Add(Me.SfPanel1)
        Me.panelRenderPreview.Controls.Add(Me.SfPanel2)
        Me.panelRenderPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelRenderPreview.Location = New System.Drawing.Point(0, 188)
        Me.panelRenderPreview.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.panelRenderPreview.Name = "panelRenderPreview"
        Me.panelRenderPreview.Padding = New System.Windows.Forms.Padding(10, 0, 10, 8)
        Me.panelRenderPreview.Size = New System.Drawing.Size(786, 176)
        Me.panelRenderPreview.TabIndex = 7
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
        Me.SfPanel2.BodyBorderSize = 0.0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.ElementHost)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Right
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
        Me.SfPanel2.Location = New System.Drawing.Point(641, 0)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(135, 168)
        Me.SfPanel2.TabIndex = 6
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Fill Preview"
        '
        'ElementHost
        '
        Me.ElementHost.BackColor = System.Drawing.SystemColors.Control
        Me.ElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementHost.Location = New System.Drawing.Point(0, 40)
        Me.ElementHost.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElementHost.Name = "ElementHost"
        Me.ElementHost.Size = New System.Drawing.Size(135, 128)
        Me.ElementHost.TabIndex = 8
        Me.ElementHost.Text = "ElementHost"
        Me.ElementHost.Child = Nothing
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnApply)
        Me.Panel2.Controls.Add(Me.btnTemplate)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 364)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(786, 34)
        Me.Panel2.TabIndex = 9
        '
        'btnApply
        '
        Me.btnApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnApply.Location = New System.Drawing.Point(0, 0)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(582, 34)
        Me.btnApply.TabIndex = 11
        Me.btnApply.Text = "&Apply Fill To Selection"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnTemplate
        '
        Me.btnTemplate.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnTemplate.Image = My.Resources.IXRORIO_Main.add
        Me.btnTemplate.Location = New System.Drawing.Point(582, 0)
        Me.btnTemplate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnTemplate.Name = "btnTemplate"
        Me.btnTemplate.Size = New System.Drawing.Size(204, 34)
        Me.btnTemplate.TabIndex = 12
        Me.btnTemplate.Text = "Add To Templates"
        Me.btnTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTemplate.UseVisualStyleBackColor = True
        '
        'ilMain32
        '
        Me.ilMain32.ImageStream = CType(resources.GetObject("ilMain32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilMain32.TransparentColor = System.Drawing.Color.Transparent
        Me.ilMain32.Images.SetKeyName(0, "none.bmp")
        Me.ilMain32.Images.SetKeyName(1, "solid.bmp")
        Me.ilMain32.Images.SetKeyName(2, "linear.bmp")
        Me.ilMain32.Images.SetKeyName(3, "radial.bmp")
        Me.ilMain32.Images.SetKeyName(4, "hatch.bmp")
        Me.ilMain32.Images.SetKeyName(5, "inherited.bmp")
        Me.ilMain32.Images.SetKeyName(6, "image.bmp")
        Me.ilMain32.Images.SetKeyName(7, "template.bmp")
        '
        'sliderSolidOpacity
        '
        Me.sliderSolidOpacity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderSolidOpacity.Location = New System.Drawing.Point(213, 70)
        Me.sliderSolidOpacity.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderSolidOpacity.MaxValue = 100
        Me.sliderSolidOpacity.MinValue = 0
        Me.sliderSolidOpacity.Name = "sliderSolidOpacity"
        Me.sliderSolidOpacity.NumberboxWidth = 58
        Me.sliderSolidOpacity.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderSolidOpacity.Size = New System.Drawing.Size(210, 30)
        Me.sliderSolidOpacity.TabIndex = 35
        Me.sliderSolidOpacity.Value = 0
        '
        'sliderLinearGradiantOpacity2
        '
        Me.sliderLinearGradiantOpacity2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderLinearGradiantOpacity2.Location = New System.Drawing.Point(218, 104)
        Me.sliderLinearGradiantOpacity2.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderLinearGradiantOpacity2.MaxValue = 100
        Me.sliderLinearGradiantOpacity2.MinValue = 0
        Me.sliderLinearGradiantOpacity2.Name = "sliderLinearGradiantOpacity2"
        Me.sliderLinearGradiantOpacity2.NumberboxWidth = 58
        Me.sliderLinearGradiantOpacity2.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderLinearGradiantOpacity2.Size = New System.Drawing.Size(210, 38)
        Me.sliderLinearGradiantOpacity2.TabIndex = 50
        Me.sliderLinearGradiantOpacity2.Value = 0
        '
        'sliderLinearGradiantOpacity1
        '
        Me.sliderLinearGradiantOpacity1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderLinearGradiantOpacity1.Location = New System.Drawing.Point(218, 66)
        Me.sliderLinearGradiantOpacity1.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderLinearGradiantOpacity1.MaxValue = 100
        Me.sliderLinearGradiantOpacity1.MinValue = 0
        Me.sliderLinearGradiantOpacity1.Name = "sliderLinearGradiantOpacity1"
        Me.sliderLinearGradiantOpacity1.NumberboxWidth = 58
        Me.sliderLinearGradiantOpacity1.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderLinearGradiantOpacity1.Size = New System.Drawing.Size(210, 38)
        Me.sliderLinearGradiantOpacity1.TabIndex = 49
        Me.sliderLinearGradiantOpacity1.Value = 0
        '
        'sliderRadialGradiantOpacity2
        '
        Me.sliderRadialGradiantOpacity2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderRadialGradiantOpacity2.Location = New System.Drawing.Point(218, 104)
        Me.sliderRadialGradiantOpacity2.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderRadialGradiantOpacity2.MaxValue = 100
        Me.sliderRadialGradiantOpacity2.MinValue = 0
        Me.sliderRadialGradiantOpacity2.Name = "sliderRadialGradiantOpacity2"
        Me.sliderRadialGradiantOpacity2.NumberboxWidth = 58
        Me.sliderRadialGradiantOpacity2.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderRadialGradiantOpacity2.Size = New System.Drawing.Size(210, 38)
        Me.sliderRadialGradiantOpacity2.TabIndex = 52
        Me.sliderRadialGradiantOpacity2.Value = 0
        '
        'sliderRadialGradiantOpacity1
        '
        Me.sliderRadialGradiantOpacity1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderRadialGradiantOpacity1.Location = New System.Drawing.Point(218, 66)
        Me.sliderRadialGradiantOpacity1.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderRadialGradiantOpacity1.MaxValue = 100
        Me.sliderRadialGradiantOpacity1.MinValue = 0
        Me.sliderRadialGradiantOpacity1.Name = "sliderRadialGradiantOpacity1"
        Me.sliderRadialGradiantOpacity1.NumberboxWidth = 58
        Me.sliderRadialGradiantOpacity1.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderRadialGradiantOpacity1.Size = New System.Drawing.Size(210, 38)
        Me.sliderRadialGradiantOpacity1.TabIndex = 51
        Me.sliderRadialGradiantOpacity1.Value = 0
        '
        'sliderHatchBackgroundOpacity
        '
        Me.sliderHatchBackgroundOpacity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderHatchBackgroundOpacity.Location = New System.Drawing.Point(218, 104)
        Me.sliderHatchBackgroundOpacity.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderHatchBackgroundOpacity.MaxValue = 100
        Me.sliderHatchBackgroundOpacity.MinValue = 0
        Me.sliderHatchBackgroundOpacity.Name = "sliderHatchBackgroundOpacity"
        Me.sliderHatchBackgroundOpacity.NumberboxWidth = 58
        Me.sliderHatchBackgroundOpacity.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderHatchBackgroundOpacity.Size = New System.Drawing.Size(129, 38)
        Me.sliderHatchBackgroundOpacity.TabIndex = 54
        Me.sliderHatchBackgroundOpacity.Value = 0
        '
        'sliderHatchOpacity
        '
        Me.sliderHatchOpacity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderHatchOpacity.Location = New System.Drawing.Point(218, 66)
        Me.sliderHatchOpacity.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderHatchOpacity.MaxValue = 100
        Me.sliderHatchOpacity.MinValue = 0
        Me.sliderHatchOpacity.Name = "sliderHatchOpacity"
        Me.sliderHatchOpacity.NumberboxWidth = 58
        Me.sliderHatchOpacity.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderHatchOpacity.Size = New System.Drawing.Size(129, 38)
        Me.sliderHatchOpacity.TabIndex = 53
        Me.sliderHatchOpacity.Value = 0
        '
        'cmbHatchPattern
        '
        Me.cmbHatchPattern.BackColor = System.Drawing.Color.SteelBlue
        Me.cmbHatchPattern.HatchPattern = ""
        Me.cmbHatchPattern.Location = New System.Drawing.Point(442, 64)
        Me.cmbHatchPattern.Margin = New System.Windows.Forms.Padding(9)
        Me.cmbHatchPattern.MaximumSize = New System.Drawing.Size(195, 33)
        Me.cmbHatchPattern.MinimumSize = New System.Drawing.Size(195, 33)
        Me.cmbHatchPattern.Name = "cmbHatchPattern"
        Me.cmbHatchPattern.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmbHatchPattern.Size = New System.Drawing.Size(195, 33)
        Me.cmbHatchPattern.TabIndex = 48
        '
        'sliderImageOpacity
        '
        Me.sliderImageOpacity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderImageOpacity.Location = New System.Drawing.Point(255, 45)
        Me.sliderImageOpacity.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderImageOpacity.MaxValue = 100
        Me.sliderImageOpacity.MinValue = 0
        Me.sliderImageOpacity.Name = "sliderImageOpacity"
        Me.sliderImageOpacity.NumberboxWidth = 58
        Me.sliderImageOpacity.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderImageOpacity.Size = New System.Drawing.Size(210, 38)
        Me.sliderImageOpacity.TabIndex = 54
        Me.sliderImageOpacity.Value = 0
        '
        'CsFillBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.panelRenderPreview)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsFillBuilder"
        Me.Size = New System.Drawing.Size(786, 398)
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel1.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.SfPanel3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.SfPanel5.ResumeLayout(False)
        Me.SfPanel5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.SfPanel6.ResumeLayout(False)
        Me.SfPanel6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.picRadiantGradiantCenter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.SfPanel7.ResumeLayout(False)
        Me.SfPanel7.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.SfPanel9.ResumeLayout(False)
        Me.SfPanel9.PerformLayout()
        Me.panelFillImage.ResumeLayout(False)
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.SfPanel8.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.SfPanel10.ResumeLayout(False)
        CType(Me.dgTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelRenderPreview.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
