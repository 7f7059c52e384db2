Partial Class CsImageForm2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsImageForm2))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.Slider1 = New SRSlider.Slider()
        Me.SfPanelPreview = New SF_Panel.SFPanel()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.panelStartup = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbPdfDpi = New System.Windows.Forms.ComboBox()
        Me.picPdf = New System.Windows.Forms.PictureBox()
        Me.lblPdf = New System.Windows.Forms.Label()
        Me.picOpen = New System.Windows.Forms.PictureBox()
        Me.lblPaste = New System.Windows.Forms.Label()
        Me.lblOpen = New System.Windows.Forms.Label()
        Me.picPaste = New System.Windows.Forms.PictureBox()
        Me.ElementHostMain = New System.Windows.Forms.Integration.ElementHost()
        Me.sfPanelSettings = New SF_Panel.SFPanel()
        Me.lblBackground = New System.Windows.Forms.Label()
        Me.panelSettings = New System.Windows.Forms.Panel()
        Me.sliderOpacity = New QuavaVio.CsSliderNumBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbSaveType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.panelFloating = New System.Windows.Forms.Panel()
        Me.cmbFitType = New System.Windows.Forms.ComboBox()
        Me.txtFitSize = New System.Windows.Forms.TextBox()
        Me.lblFitUnits = New System.Windows.Forms.Label()
        Me.cmbImageType = New System.Windows.Forms.ComboBox()
        Me.panelEdit = New System.Windows.Forms.Panel()
        Me.btnEditSaveInsert = New System.Windows.Forms.Button()
        Me.btnEditCancel = New System.Windows.Forms.Button()
        Me.panelWarning = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnWarning = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.sfPanelCrop = New SF_Panel.SFPanel()
        Me.txtCropX = New System.Windows.Forms.TextBox()
        Me.txtCropY = New System.Windows.Forms.TextBox()
        Me.txtCropWidth = New System.Windows.Forms.TextBox()
        Me.txtCropHeight = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnCropApply = New System.Windows.Forms.Button()
        Me.btnCropCancel = New System.Windows.Forms.Button()
        Me.sfPanelResize = New SF_Panel.SFPanel()
        Me.sliderResize = New QuavaVio.CsSliderNumBox()
        Me.txtResizeWidth = New System.Windows.Forms.TextBox()
        Me.txtResizeHeight = New System.Windows.Forms.TextBox()
        Me.btnResizeCancel = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnResizeApply = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMegaPixels = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.panelMenu = New System.Windows.Forms.Panel()
        Me.panelPdfPage = New System.Windows.Forms.Panel()
        Me.cmbPdfPage = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.menuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuPdf = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuZoomExtents = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuRotateCCW = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuRotateCW = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuCrop = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuResize = New System.Windows.Forms.ToolStripMenuItem()
        Me.panelOpacity = New System.Windows.Forms.Panel()
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.btnFocus = New System.Windows.Forms.Button()
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.toolTipWarning = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.statusEditImageProperties = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusFileName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel8 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusImageWidth = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusImageHeight = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusMegapixels = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel11 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel12 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusFileSize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SfPanelPreview.SuspendLayout()
        Me.panelStartup.SuspendLayout()
        CType(Me.picPdf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPaste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sfPanelSettings.SuspendLayout()
        Me.panelSettings.SuspendLayout()
        Me.panelFloating.SuspendLayout()
        Me.panelEdit.SuspendLayout()
        Me.panelWarning.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.sfPanelCrop.SuspendLayout()
        Me.sfPanelResize.SuspendLayout()
        Me.panelMenu.SuspendLayout()
        Me.panelPdfPage.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.statusEditImageProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1062, 14)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(116, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 14)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label5"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'Slider1
        '
        Me.Slider1.LabelText = "Opacity"
        Me.Slider1.Location = New System.Drawing.Point(282, -122)
        Me.Slider1.Maximum = 100
        Me.Slider1.Minimum = 0
        Me.Slider1.Name = "Slider1"
        Me.Slider1.Size = New System.Drawing.Size(122, 21)
        Me.Slider1.TabIndex = 7
        Me.Slider1.Value = 100
        '
        'SfPanelPreview
        '
        Me.SfPanelPreview.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanelPreview.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanelPreview.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanelPreview.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanelPreview.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanelPreview.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanelPreview.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanelPreview.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanelPreview.BodyBorderSize = 0.0!
        Me.SfPanelPreview.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanelPreview.BodyBorderTopRightRadius = 0.0R
        Me.SfPanelPreview.Collapsed = False
        Me.SfPanelPreview.Controls.Add(Me.Panel2)
        Me.SfPanelPreview.Controls.Add(Me.lblLoading)
        Me.SfPanelPreview.Controls.Add(Me.panelStartup)
        Me.SfPanelPreview.Controls.Add(Me.ElementHostMain)
        Me.SfPanelPreview.Controls.Add(Me.sfPanelSettings)
        Me.SfPanelPreview.Controls.Add(Me.panelEdit)
        Me.SfPanelPreview.Controls.Add(Me.panelWarning)
        Me.SfPanelPreview.Controls.Add(Me.sfPanelCrop)
        Me.SfPanelPreview.Controls.Add(Me.sfPanelResize)
        Me.SfPanelPreview.Controls.Add(Me.panelMenu)
        Me.SfPanelPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanelPreview.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SfPanelPreview.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanelPreview.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanelPreview.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanelPreview.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanelPreview.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanelPreview.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanelPreview.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanelPreview.HeaderBorderSize = 1.0!
        Me.SfPanelPreview.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanelPreview.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanelPreview.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SfPanelPreview.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanelPreview.HeaderFontShadow = False
        Me.SfPanelPreview.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanelPreview.IsFixed = True
        Me.SfPanelPreview.Location = New System.Drawing.Point(0, 8)
        Me.SfPanelPreview.Margin = New System.Windows.Forms.Padding(4)
        Me.SfPanelPreview.Name = "SfPanelPreview"
        Me.SfPanelPreview.Padding = New System.Windows.Forms.Padding(0, 36, 0, 0)
        Me.SfPanelPreview.Size = New System.Drawing.Size(1258, 1368)
        Me.SfPanelPreview.TabIndex = 0
        Me.SfPanelPreview.Tag = Nothing
        Me.SfPanelPreview.Text = "SfPanel1"
        Me.SfPanelPreview.TitleText = "Image Preview"
        '
        'lblLoading
        '
        Me.lblLoading.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lblLoading.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLoading.Font = New System.Drawing.Font("Segoe UI Black", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.ForeColor = System.Drawing.Color.White
        Me.lblLoading.Location = New System.Drawing.Point(461, 606)
        Me.lblLoading.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(368, 97)
        Me.lblLoading.TabIndex = 36
        Me.lblLoading.Text = "Loading..."
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelStartup
        '
        Me.panelStartup.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.panelStartup.Controls.Add(Me.Label5)
        Me.panelStartup.Controls.Add(Me.cmbPdfDpi)
        Me.panelStartup.Controls.Add(Me.picPdf)
        Me.panelStartup.Controls.Add(Me.lblPdf)
        Me.panelStartup.Controls.Add(Me.picOpen)
        Me.panelStartup.Controls.Add(Me.lblPaste)
        Me.panelStartup.Controls.Add(Me.lblOpen)
        Me.panelStartup.Controls.Add(Me.picPaste)
        Me.panelStartup.Location = New System.Drawing.Point(65, 176)
        Me.panelStartup.Margin = New System.Windows.Forms.Padding(4)
        Me.panelStartup.Name = "panelStartup"
        Me.panelStartup.Size = New System.Drawing.Size(1038, 393)
        Me.panelStartup.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(381, 330)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 33)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Image DPI:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbPdfDpi
        '
        Me.cmbPdfDpi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPdfDpi.FormattingEnabled = True
        Me.cmbPdfDpi.Items.AddRange(New Object() {"150", "300 - Low", "400", "500", "600 - Med", "800", "1000", "1200 - High"})
        Me.cmbPdfDpi.Location = New System.Drawing.Point(506, 330)
        Me.cmbPdfDpi.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPdfDpi.Name = "cmbPdfDpi"
        Me.cmbPdfDpi.Size = New System.Drawing.Size(142, 29)
        Me.cmbPdfDpi.TabIndex = 38
        '
        'picPdf
        '
        Me.picPdf.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.picPdf.BackgroundImage = My.Resources.IXRORIO_Main.orb_open_pdf
        Me.picPdf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picPdf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPdf.InitialImage = My.Resources.IXRORIO_Main.orb_open_pdf
        Me.picPdf.Location = New System.Drawing.Point(378, 0)
        Me.picPdf.Margin = New System.Windows.Forms.Padding(4)
        Me.picPdf.Name = "picPdf"
        Me.picPdf.Size = New System.Drawing.Size(272, 272)
        Me.picPdf.TabIndex = 36
        Me.picPdf.TabStop = False
        '
        'lblPdf
        '
        Me.lblPdf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPdf.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPdf.ForeColor = System.Drawing.Color.White
        Me.lblPdf.Location = New System.Drawing.Point(348, 282)
        Me.lblPdf.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPdf.Name = "lblPdf"
        Me.lblPdf.Size = New System.Drawing.Size(332, 45)
        Me.lblPdf.TabIndex = 35
        Me.lblPdf.Text = "Load Image From PDF"
        Me.lblPdf.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picOpen
        '
        Me.picOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.picOpen.BackgroundImage = My.Resources.IXRORIO_Main.orb_open_blue
        Me.picOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picOpen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picOpen.InitialImage = My.Resources.IXRORIO_Main.orb_open_blue
        Me.picOpen.Location = New System.Drawing.Point(30, 4)
        Me.picOpen.Margin = New System.Windows.Forms.Padding(4)
        Me.picOpen.Name = "picOpen"
        Me.picOpen.Size = New System.Drawing.Size(272, 272)
        Me.picOpen.TabIndex = 33
        Me.picOpen.TabStop = False
        '
        'lblPaste
        '
        Me.lblPaste.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPaste.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaste.ForeColor = System.Drawing.Color.White
        Me.lblPaste.Location = New System.Drawing.Point(678, 282)
        Me.lblPaste.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPaste.Name = "lblPaste"
        Me.lblPaste.Size = New System.Drawing.Size(362, 45)
        Me.lblPaste.TabIndex = 1
        Me.lblPaste.Text = "Paste Image From Clipboard"
        Me.lblPaste.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOpen
        '
        Me.lblOpen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOpen.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpen.ForeColor = System.Drawing.Color.White
        Me.lblOpen.Location = New System.Drawing.Point(0, 286)
        Me.lblOpen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOpen.Name = "lblOpen"
        Me.lblOpen.Size = New System.Drawing.Size(332, 45)
        Me.lblOpen.TabIndex = 0
        Me.lblOpen.Text = "Load Image From File"
        Me.lblOpen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picPaste
        '
        Me.picPaste.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.picPaste.BackgroundImage = My.Resources.IXRORIO_Main.orb_clipboard_gray
        Me.picPaste.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picPaste.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPaste.InitialImage = My.Resources.IXRORIO_Main.orb_clipboard_gray
        Me.picPaste.Location = New System.Drawing.Point(726, 0)
        Me.picPaste.Margin = New System.Windows.Forms.Padding(4)
        Me.picPaste.Name = "picPaste"
        Me.picPaste.Size = New System.Drawing.Size(272, 272)
        Me.picPaste.TabIndex = 34
        Me.picPaste.TabStop = False
        '
        'ElementHostMain
        '
        Me.ElementHostMain.AllowDrop = True
        Me.ElementHostMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.ElementHostMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementHostMain.Location = New System.Drawing.Point(0, 170)
        Me.ElementHostMain.Margin = New System.Windows.Forms.Padding(4)
        Me.ElementHostMain.Name = "ElementHostMain"
        Me.ElementHostMain.Size = New System.Drawing.Size(1258, 636)
        Me.ElementHostMain.TabIndex = 2
        Me.ElementHostMain.Child = Nothing
        '
        'sfPanelSettings
        '
        Me.sfPanelSettings.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelSettings.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelSettings.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelSettings.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelSettings.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelSettings.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelSettings.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelSettings.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelSettings.BodyBorderSize = 0.0!
        Me.sfPanelSettings.BodyBorderTopLeftRadius = 0.0R
        Me.sfPanelSettings.BodyBorderTopRightRadius = 0.0R
        Me.sfPanelSettings.Collapsed = False
        Me.sfPanelSettings.Controls.Add(Me.lblBackground)
        Me.sfPanelSettings.Controls.Add(Me.panelSettings)
        Me.sfPanelSettings.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sfPanelSettings.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelSettings.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelSettings.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelSettings.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelSettings.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelSettings.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelSettings.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelSettings.HeaderBorderSize = 1.0!
        Me.sfPanelSettings.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelSettings.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelSettings.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.sfPanelSettings.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelSettings.HeaderFontShadow = False
        Me.sfPanelSettings.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelSettings.IsFixed = True
        Me.sfPanelSettings.Location = New System.Drawing.Point(0, 806)
        Me.sfPanelSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.sfPanelSettings.Name = "sfPanelSettings"
        Me.sfPanelSettings.Padding = New System.Windows.Forms.Padding(0, 36, 0, 0)
        Me.sfPanelSettings.Size = New System.Drawing.Size(1258, 182)
        Me.sfPanelSettings.TabIndex = 3
        Me.sfPanelSettings.Tag = Nothing
        Me.sfPanelSettings.Text = "SfPanel2"
        Me.sfPanelSettings.TitleText = "Insertion Settings"
        Me.sfPanelSettings.Visible = False
        '
        'lblBackground
        '
        Me.lblBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBackground.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackground.ForeColor = System.Drawing.Color.Red
        Me.lblBackground.Location = New System.Drawing.Point(0, 128)
        Me.lblBackground.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBackground.Name = "lblBackground"
        Me.lblBackground.Size = New System.Drawing.Size(1258, 54)
        Me.lblBackground.TabIndex = 1
        Me.lblBackground.Text = resources.GetString("lblBackground.Text")
        '
        'panelSettings
        '
        Me.panelSettings.Controls.Add(Me.sliderOpacity)
        Me.panelSettings.Controls.Add(Me.Label4)
        Me.panelSettings.Controls.Add(Me.Label6)
        Me.panelSettings.Controls.Add(Me.cmbSaveType)
        Me.panelSettings.Controls.Add(Me.Label3)
        Me.panelSettings.Controls.Add(Me.panelFloating)
        Me.panelSettings.Controls.Add(Me.cmbImageType)
        Me.panelSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSettings.Location = New System.Drawing.Point(0, 36)
        Me.panelSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.panelSettings.Name = "panelSettings"
        Me.panelSettings.Size = New System.Drawing.Size(1258, 92)
        Me.panelSettings.TabIndex = 0
        '
        'sliderOpacity
        '
        Me.sliderOpacity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderOpacity.Location = New System.Drawing.Point(1062, 6)
        Me.sliderOpacity.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderOpacity.MaxValue = 100
        Me.sliderOpacity.MinValue = 0
        Me.sliderOpacity.Name = "sliderOpacity"
        Me.sliderOpacity.NumberboxWidth = 58
        Me.sliderOpacity.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderOpacity.Size = New System.Drawing.Size(188, 30)
        Me.sliderOpacity.TabIndex = 1
        Me.sliderOpacity.Value = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 46)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(165, 33)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Save Type:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(934, 5)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 33)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Image Opacity:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSaveType
        '
        Me.cmbSaveType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSaveType.FormattingEnabled = True
        Me.cmbSaveType.Items.AddRange(New Object() {"External file reference", "Embed within drawing file"})
        Me.cmbSaveType.Location = New System.Drawing.Point(178, 46)
        Me.cmbSaveType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSaveType.Name = "cmbSaveType"
        Me.cmbSaveType.Size = New System.Drawing.Size(316, 29)
        Me.cmbSaveType.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 3)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(165, 33)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Image Type:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelFloating
        '
        Me.panelFloating.Controls.Add(Me.cmbFitType)
        Me.panelFloating.Controls.Add(Me.txtFitSize)
        Me.panelFloating.Controls.Add(Me.lblFitUnits)
        Me.panelFloating.Location = New System.Drawing.Point(506, 2)
        Me.panelFloating.Margin = New System.Windows.Forms.Padding(4)
        Me.panelFloating.Name = "panelFloating"
        Me.panelFloating.Size = New System.Drawing.Size(399, 46)
        Me.panelFloating.TabIndex = 3
        '
        'cmbFitType
        '
        Me.cmbFitType.FormattingEnabled = True
        Me.cmbFitType.Items.AddRange(New Object() {"Width", "Height"})
        Me.cmbFitType.Location = New System.Drawing.Point(202, 3)
        Me.cmbFitType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFitType.Name = "cmbFitType"
        Me.cmbFitType.Size = New System.Drawing.Size(180, 29)
        Me.cmbFitType.TabIndex = 2
        '
        'txtFitSize
        '
        Me.txtFitSize.Location = New System.Drawing.Point(66, 3)
        Me.txtFitSize.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFitSize.Name = "txtFitSize"
        Me.txtFitSize.Size = New System.Drawing.Size(72, 29)
        Me.txtFitSize.TabIndex = 0
        '
        'lblFitUnits
        '
        Me.lblFitUnits.AutoSize = True
        Me.lblFitUnits.Location = New System.Drawing.Point(141, 8)
        Me.lblFitUnits.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFitUnits.Name = "lblFitUnits"
        Me.lblFitUnits.Size = New System.Drawing.Size(26, 21)
        Me.lblFitUnits.TabIndex = 1
        Me.lblFitUnits.Text = "FT"
        '
        'cmbImageType
        '
        Me.cmbImageType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImageType.FormattingEnabled = True
        Me.cmbImageType.Items.AddRange(New Object() {"Background Image", "Floating Image"})
        Me.cmbImageType.Location = New System.Drawing.Point(178, 4)
        Me.cmbImageType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbImageType.Name = "cmbImageType"
        Me.cmbImageType.Size = New System.Drawing.Size(316, 29)
        Me.cmbImageType.TabIndex = 2
        '
        'panelEdit
        '
        Me.panelEdit.BackColor = System.Drawing.SystemColors.Control
        Me.panelEdit.Controls.Add(Me.btnEditSaveInsert)
        Me.panelEdit.Controls.Add(Me.btnEditCancel)
        Me.panelEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelEdit.Location = New System.Drawing.Point(0, 988)
        Me.panelEdit.Margin = New System.Windows.Forms.Padding(4)
        Me.panelEdit.Name = "panelEdit"
        Me.panelEdit.Size = New System.Drawing.Size(1258, 48)
        Me.panelEdit.TabIndex = 4
        '
        'btnEditSaveInsert
        '
        Me.btnEditSaveInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditSaveInsert.Location = New System.Drawing.Point(900, 9)
        Me.btnEditSaveInsert.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEditSaveInsert.Name = "btnEditSaveInsert"
        Me.btnEditSaveInsert.Size = New System.Drawing.Size(232, 34)
        Me.btnEditSaveInsert.TabIndex = 0
        Me.btnEditSaveInsert.Text = "&Insert Image"
        Me.btnEditSaveInsert.UseVisualStyleBackColor = True
        Me.btnEditSaveInsert.Visible = False
        '
        'btnEditCancel
        '
        Me.btnEditCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditCancel.Location = New System.Drawing.Point(1141, 9)
        Me.btnEditCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEditCancel.Name = "btnEditCancel"
        Me.btnEditCancel.Size = New System.Drawing.Size(112, 34)
        Me.btnEditCancel.TabIndex = 1
        Me.btnEditCancel.Text = "&Close"
        Me.btnEditCancel.UseVisualStyleBackColor = True
        '
        'panelWarning
        '
        Me.panelWarning.BackColor = System.Drawing.Color.Yellow
        Me.panelWarning.Controls.Add(Me.Panel4)
        Me.panelWarning.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelWarning.Location = New System.Drawing.Point(0, 76)
        Me.panelWarning.Margin = New System.Windows.Forms.Padding(4)
        Me.panelWarning.Name = "panelWarning"
        Me.panelWarning.Padding = New System.Windows.Forms.Padding(8)
        Me.panelWarning.Size = New System.Drawing.Size(1258, 94)
        Me.panelWarning.TabIndex = 0
        Me.panelWarning.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.btnWarning)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(8, 8)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1242, 78)
        Me.Panel4.TabIndex = 0
        '
        'btnWarning
        '
        Me.btnWarning.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnWarning.Location = New System.Drawing.Point(296, 36)
        Me.btnWarning.Margin = New System.Windows.Forms.Padding(4)
        Me.btnWarning.Name = "btnWarning"
        Me.btnWarning.Size = New System.Drawing.Size(674, 34)
        Me.btnWarning.TabIndex = 2
        Me.btnWarning.Text = "Get more information on optimal image resolutions and image resizing."
        Me.btnWarning.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(134, 10)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(1090, 20)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "The image resolution is very high and may cause system instability.  It is recomm" & _
    "ended you resize the image to a more optimal resolution."
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Red
        Me.Label18.Location = New System.Drawing.Point(6, 4)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(118, 32)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Warning:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sfPanelCrop
        '
        Me.sfPanelCrop.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelCrop.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelCrop.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelCrop.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelCrop.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelCrop.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelCrop.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelCrop.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelCrop.BodyBorderSize = 0.0!
        Me.sfPanelCrop.BodyBorderTopLeftRadius = 0.0R
        Me.sfPanelCrop.BodyBorderTopRightRadius = 0.0R
        Me.sfPanelCrop.Collapsed = False
        Me.sfPanelCrop.Controls.Add(Me.txtCropX)
        Me.sfPanelCrop.Controls.Add(Me.txtCropY)
        Me.sfPanelCrop.Controls.Add(Me.txtCropWidth)
        Me.sfPanelCrop.Controls.Add(Me.txtCropHeight)
        Me.sfPanelCrop.Controls.Add(Me.Label17)
        Me.sfPanelCrop.Controls.Add(Me.Label19)
        Me.sfPanelCrop.Controls.Add(Me.Label13)
        Me.sfPanelCrop.Controls.Add(Me.Label14)
        Me.sfPanelCrop.Controls.Add(Me.Label15)
        Me.sfPanelCrop.Controls.Add(Me.Label16)
        Me.sfPanelCrop.Controls.Add(Me.btnCropApply)
        Me.sfPanelCrop.Controls.Add(Me.btnCropCancel)
        Me.sfPanelCrop.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sfPanelCrop.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelCrop.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelCrop.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelCrop.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelCrop.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelCrop.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelCrop.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelCrop.HeaderBorderSize = 1.0!
        Me.sfPanelCrop.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelCrop.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelCrop.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.sfPanelCrop.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelCrop.HeaderFontShadow = False
        Me.sfPanelCrop.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelCrop.IsFixed = True
        Me.sfPanelCrop.Location = New System.Drawing.Point(0, 1036)
        Me.sfPanelCrop.Margin = New System.Windows.Forms.Padding(4)
        Me.sfPanelCrop.Name = "sfPanelCrop"
        Me.sfPanelCrop.Padding = New System.Windows.Forms.Padding(0, 36, 0, 0)
        Me.sfPanelCrop.Size = New System.Drawing.Size(1258, 154)
        Me.sfPanelCrop.TabIndex = 5
        Me.sfPanelCrop.Tag = Nothing
        Me.sfPanelCrop.Text = "SfPanel2"
        Me.sfPanelCrop.TitleText = "Crop Image"
        Me.sfPanelCrop.Visible = False
        '
        'txtCropX
        '
        Me.txtCropX.Location = New System.Drawing.Point(178, 63)
        Me.txtCropX.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCropX.Name = "txtCropX"
        Me.txtCropX.ReadOnly = True
        Me.txtCropX.Size = New System.Drawing.Size(80, 29)
        Me.txtCropX.TabIndex = 2
        '
        'txtCropY
        '
        Me.txtCropY.Location = New System.Drawing.Point(292, 63)
        Me.txtCropY.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCropY.Name = "txtCropY"
        Me.txtCropY.ReadOnly = True
        Me.txtCropY.Size = New System.Drawing.Size(80, 29)
        Me.txtCropY.TabIndex = 4
        '
        'txtCropWidth
        '
        Me.txtCropWidth.Location = New System.Drawing.Point(406, 63)
        Me.txtCropWidth.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCropWidth.Name = "txtCropWidth"
        Me.txtCropWidth.ReadOnly = True
        Me.txtCropWidth.Size = New System.Drawing.Size(80, 29)
        Me.txtCropWidth.TabIndex = 6
        '
        'txtCropHeight
        '
        Me.txtCropHeight.Location = New System.Drawing.Point(520, 63)
        Me.txtCropHeight.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCropHeight.Name = "txtCropHeight"
        Me.txtCropHeight.ReadOnly = True
        Me.txtCropHeight.Size = New System.Drawing.Size(80, 29)
        Me.txtCropHeight.TabIndex = 9
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label17.Location = New System.Drawing.Point(174, 39)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(67, 23)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "X (Left):"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label19.Location = New System.Drawing.Point(288, 39)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 23)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Y (Top):"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label13.Location = New System.Drawing.Point(402, 39)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 23)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Width:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label14.Location = New System.Drawing.Point(4, 66)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(131, 23)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Crop Rectangle:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(498, 68)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 21)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "x"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label16.Location = New System.Drawing.Point(516, 39)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(65, 23)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Height:"
        '
        'btnCropApply
        '
        Me.btnCropApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCropApply.Location = New System.Drawing.Point(1020, 116)
        Me.btnCropApply.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCropApply.Name = "btnCropApply"
        Me.btnCropApply.Size = New System.Drawing.Size(112, 34)
        Me.btnCropApply.TabIndex = 10
        Me.btnCropApply.Text = "&Apply"
        Me.btnCropApply.UseVisualStyleBackColor = True
        '
        'btnCropCancel
        '
        Me.btnCropCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCropCancel.Location = New System.Drawing.Point(1141, 116)
        Me.btnCropCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCropCancel.Name = "btnCropCancel"
        Me.btnCropCancel.Size = New System.Drawing.Size(112, 34)
        Me.btnCropCancel.TabIndex = 11
        Me.btnCropCancel.Text = "&Cancel"
        Me.btnCropCancel.UseVisualStyleBackColor = True
        '
        'sfPanelResize
        '
        Me.sfPanelResize.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelResize.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelResize.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelResize.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelResize.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelResize.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelResize.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelResize.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelResize.BodyBorderSize = 0.0!
        Me.sfPanelResize.BodyBorderTopLeftRadius = 0.0R
        Me.sfPanelResize.BodyBorderTopRightRadius = 0.0R
        Me.sfPanelResize.Collapsed = False
        Me.sfPanelResize.Controls.Add(Me.sliderResize)
        Me.sfPanelResize.Controls.Add(Me.txtResizeWidth)
        Me.sfPanelResize.Controls.Add(Me.txtResizeHeight)
        Me.sfPanelResize.Controls.Add(Me.btnResizeCancel)
        Me.sfPanelResize.Controls.Add(Me.Label12)
        Me.sfPanelResize.Controls.Add(Me.btnResizeApply)
        Me.sfPanelResize.Controls.Add(Me.Label11)
        Me.sfPanelResize.Controls.Add(Me.Label7)
        Me.sfPanelResize.Controls.Add(Me.txtMegaPixels)
        Me.sfPanelResize.Controls.Add(Me.Label10)
        Me.sfPanelResize.Controls.Add(Me.Label8)
        Me.sfPanelResize.Controls.Add(Me.Label9)
        Me.sfPanelResize.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sfPanelResize.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelResize.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelResize.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelResize.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelResize.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelResize.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelResize.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelResize.HeaderBorderSize = 1.0!
        Me.sfPanelResize.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelResize.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelResize.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.sfPanelResize.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelResize.HeaderFontShadow = False
        Me.sfPanelResize.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelResize.IsFixed = True
        Me.sfPanelResize.Location = New System.Drawing.Point(0, 1190)
        Me.sfPanelResize.Margin = New System.Windows.Forms.Padding(4)
        Me.sfPanelResize.Name = "sfPanelResize"
        Me.sfPanelResize.Padding = New System.Windows.Forms.Padding(0, 36, 0, 0)
        Me.sfPanelResize.Size = New System.Drawing.Size(1258, 178)
        Me.sfPanelResize.TabIndex = 6
        Me.sfPanelResize.Tag = Nothing
        Me.sfPanelResize.Text = "SfPanel2"
        Me.sfPanelResize.TitleText = "Change Source Image Resolution"
        Me.sfPanelResize.Visible = False
        '
        'sliderResize
        '
        Me.sliderResize.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderResize.Location = New System.Drawing.Point(178, 108)
        Me.sliderResize.Margin = New System.Windows.Forms.Padding(2)
        Me.sliderResize.MaxValue = 100
        Me.sliderResize.MinValue = 0
        Me.sliderResize.Name = "sliderResize"
        Me.sliderResize.NumberboxWidth = 58
        Me.sliderResize.Padding = New System.Windows.Forms.Padding(2)
        Me.sliderResize.Size = New System.Drawing.Size(188, 30)
        Me.sliderResize.TabIndex = 7
        Me.sliderResize.Value = 0
        '
        'txtResizeWidth
        '
        Me.txtResizeWidth.Location = New System.Drawing.Point(178, 63)
        Me.txtResizeWidth.Margin = New System.Windows.Forms.Padding(4)
        Me.txtResizeWidth.Name = "txtResizeWidth"
        Me.txtResizeWidth.Size = New System.Drawing.Size(80, 29)
        Me.txtResizeWidth.TabIndex = 2
        '
        'txtResizeHeight
        '
        Me.txtResizeHeight.Location = New System.Drawing.Point(292, 63)
        Me.txtResizeHeight.Margin = New System.Windows.Forms.Padding(4)
        Me.txtResizeHeight.Name = "txtResizeHeight"
        Me.txtResizeHeight.Size = New System.Drawing.Size(80, 29)
        Me.txtResizeHeight.TabIndex = 5
        '
        'btnResizeCancel
        '
        Me.btnResizeCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResizeCancel.CausesValidation = False
        Me.btnResizeCancel.Location = New System.Drawing.Point(1141, 140)
        Me.btnResizeCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnResizeCancel.Name = "btnResizeCancel"
        Me.btnResizeCancel.Size = New System.Drawing.Size(112, 34)
        Me.btnResizeCancel.TabIndex = 11
        Me.btnResizeCancel.Text = "&Cancel"
        Me.btnResizeCancel.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label12.Location = New System.Drawing.Point(6, 112)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(156, 23)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Resize Image by %:"
        '
        'btnResizeApply
        '
        Me.btnResizeApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResizeApply.Location = New System.Drawing.Point(1020, 140)
        Me.btnResizeApply.Margin = New System.Windows.Forms.Padding(4)
        Me.btnResizeApply.Name = "btnResizeApply"
        Me.btnResizeApply.Size = New System.Drawing.Size(112, 34)
        Me.btnResizeApply.TabIndex = 10
        Me.btnResizeApply.Text = "&Apply"
        Me.btnResizeApply.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label11.Location = New System.Drawing.Point(520, 66)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(296, 23)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Image Resolution in Megapixels (MP):"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label7.Location = New System.Drawing.Point(174, 39)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 23)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Width:"
        '
        'txtMegaPixels
        '
        Me.txtMegaPixels.Location = New System.Drawing.Point(828, 63)
        Me.txtMegaPixels.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMegaPixels.Name = "txtMegaPixels"
        Me.txtMegaPixels.ReadOnly = True
        Me.txtMegaPixels.Size = New System.Drawing.Size(80, 29)
        Me.txtMegaPixels.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label10.Location = New System.Drawing.Point(4, 66)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(155, 23)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Image Dimensions:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(270, 68)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 21)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "x"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(288, 39)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 23)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Height:"
        '
        'panelMenu
        '
        Me.panelMenu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panelMenu.Controls.Add(Me.panelPdfPage)
        Me.panelMenu.Controls.Add(Me.MenuStrip1)
        Me.panelMenu.Controls.Add(Me.panelOpacity)
        Me.panelMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelMenu.Location = New System.Drawing.Point(0, 36)
        Me.panelMenu.Name = "panelMenu"
        Me.panelMenu.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.panelMenu.Size = New System.Drawing.Size(1258, 40)
        Me.panelMenu.TabIndex = 14
        '
        'panelPdfPage
        '
        Me.panelPdfPage.Controls.Add(Me.cmbPdfPage)
        Me.panelPdfPage.Controls.Add(Me.Label21)
        Me.panelPdfPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPdfPage.Location = New System.Drawing.Point(855, 0)
        Me.panelPdfPage.Name = "panelPdfPage"
        Me.panelPdfPage.Size = New System.Drawing.Size(403, 40)
        Me.panelPdfPage.TabIndex = 14
        Me.panelPdfPage.Visible = False
        '
        'cmbPdfPage
        '
        Me.cmbPdfPage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPdfPage.FormattingEnabled = True
        Me.cmbPdfPage.Location = New System.Drawing.Point(96, 5)
        Me.cmbPdfPage.Name = "cmbPdfPage"
        Me.cmbPdfPage.Size = New System.Drawing.Size(273, 29)
        Me.cmbPdfPage.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(4, 3)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(140, 33)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "PDF Page:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Transparent
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuOpen, Me.menuPdf, Me.menuPaste, Me.menuSave, Me.menuZoomExtents, Me.menuRotateCCW, Me.menuRotateCW, Me.menuCrop, Me.menuResize})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip1.Location = New System.Drawing.Point(5, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(850, 40)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'menuOpen
        '
        Me.menuOpen.Image = My.Resources.IXRORIO_Main.Open
        Me.menuOpen.Name = "menuOpen"
        Me.menuOpen.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.menuOpen.Size = New System.Drawing.Size(44, 36)
        '
        'menuPdf
        '
        Me.menuPdf.Image = My.Resources.IXRORIO_Main.PDF
        Me.menuPdf.Name = "menuPdf"
        Me.menuPdf.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.menuPdf.Size = New System.Drawing.Size(44, 36)
        '
        'menuPaste
        '
        Me.menuPaste.Image = My.Resources.IXRORIO_Main.Paste
        Me.menuPaste.Name = "menuPaste"
        Me.menuPaste.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.menuPaste.Size = New System.Drawing.Size(44, 36)
        '
        'menuSave
        '
        Me.menuSave.Image = My.Resources.IXRORIO_Main.Save
        Me.menuSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuSave.Name = "menuSave"
        Me.menuSave.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.menuSave.Size = New System.Drawing.Size(44, 36)
        '
        'menuZoomExtents
        '
        Me.menuZoomExtents.Image = My.Resources.IXRORIO_Main.Zoom_Extents
        Me.menuZoomExtents.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuZoomExtents.Margin = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.menuZoomExtents.Name = "menuZoomExtents"
        Me.menuZoomExtents.Size = New System.Drawing.Size(152, 36)
        Me.menuZoomExtents.Text = "Zoom Extents"
        '
        'menuRotateCCW
        '
        Me.menuRotateCCW.Image = My.Resources.IXRORIO_Main.Rotate_Counterclockwise
        Me.menuRotateCCW.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.menuRotateCCW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuRotateCCW.Margin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.menuRotateCCW.Name = "menuRotateCCW"
        Me.menuRotateCCW.Size = New System.Drawing.Size(142, 36)
        Me.menuRotateCCW.Text = "Rotate CCW"
        Me.menuRotateCCW.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'menuRotateCW
        '
        Me.menuRotateCW.Image = My.Resources.IXRORIO_Main.Rotate_Clockwise
        Me.menuRotateCW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuRotateCW.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.menuRotateCW.Name = "menuRotateCW"
        Me.menuRotateCW.Size = New System.Drawing.Size(132, 36)
        Me.menuRotateCW.Text = "Rotate CW"
        '
        'menuCrop
        '
        Me.menuCrop.Image = My.Resources.IXRORIO_Main.Crop
        Me.menuCrop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuCrop.Margin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.menuCrop.Name = "menuCrop"
        Me.menuCrop.Size = New System.Drawing.Size(92, 36)
        Me.menuCrop.Text = "Crop"
        '
        'menuResize
        '
        Me.menuResize.Image = My.Resources.IXRORIO_Main.resize
        Me.menuResize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuResize.Margin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.menuResize.Name = "menuResize"
        Me.menuResize.Size = New System.Drawing.Size(102, 36)
        Me.menuResize.Text = "Resize"
        '
        'panelOpacity
        '
        Me.panelOpacity.AutoSize = True
        Me.panelOpacity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panelOpacity.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelOpacity.Location = New System.Drawing.Point(1258, 0)
        Me.panelOpacity.Name = "panelOpacity"
        Me.panelOpacity.Size = New System.Drawing.Size(0, 40)
        Me.panelOpacity.TabIndex = 13
        '
        'ilToolbar
        '
        Me.ilToolbar.ImageStream = CType(resources.GetObject("ilToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilToolbar.TransparentColor = System.Drawing.Color.Magenta
        Me.ilToolbar.Images.SetKeyName(0, "Open.png")
        Me.ilToolbar.Images.SetKeyName(1, "Save.bmp")
        Me.ilToolbar.Images.SetKeyName(2, "Paste.png")
        Me.ilToolbar.Images.SetKeyName(3, "Zoom Extents.bmp")
        Me.ilToolbar.Images.SetKeyName(4, "Crop.bmp")
        Me.ilToolbar.Images.SetKeyName(5, "Resize.bmp")
        Me.ilToolbar.Images.SetKeyName(6, "Rotate Clockwise.bmp")
        Me.ilToolbar.Images.SetKeyName(7, "Rotate Counterclockwise.bmp")
        '
        'btnFocus
        '
        Me.btnFocus.ImageIndex = 2
        Me.btnFocus.Location = New System.Drawing.Point(10, 10)
        Me.btnFocus.Margin = New System.Windows.Forms.Padding(4)
        Me.btnFocus.Name = "btnFocus"
        Me.btnFocus.Size = New System.Drawing.Size(36, 34)
        Me.btnFocus.TabIndex = 1
        Me.btnFocus.UseVisualStyleBackColor = True
        '
        'ilFiles
        '
        Me.ilFiles.ImageStream = CType(resources.GetObject("ilFiles.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilFiles.TransparentColor = System.Drawing.Color.Transparent
        Me.ilFiles.Images.SetKeyName(0, "Brick Sample 1.jpg")
        Me.ilFiles.Images.SetKeyName(1, "Brick Sample 2.jpg")
        '
        'toolTipWarning
        '
        Me.toolTipWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.toolTipWarning.IsBalloon = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.statusEditImageProperties)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 758)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1258, 48)
        Me.Panel2.TabIndex = 37
        '
        'statusEditImageProperties
        '
        Me.statusEditImageProperties.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.statusEditImageProperties.Dock = System.Windows.Forms.DockStyle.Top
        Me.statusEditImageProperties.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.statusEditImageProperties.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel6, Me.tsStatusFileName, Me.ToolStripStatusLabel8, Me.ToolStripStatusLabel2, Me.tsStatusImageWidth, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel7, Me.tsStatusImageHeight, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel1, Me.tsStatusMegapixels, Me.ToolStripStatusLabel11, Me.ToolStripStatusLabel12, Me.tsStatusFileSize})
        Me.statusEditImageProperties.Location = New System.Drawing.Point(0, 0)
        Me.statusEditImageProperties.Name = "statusEditImageProperties"
        Me.statusEditImageProperties.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.statusEditImageProperties.Size = New System.Drawing.Size(1538, 36)
        Me.statusEditImageProperties.SizingGrip = False
        Me.statusEditImageProperties.TabIndex = 10
        Me.statusEditImageProperties.Text = "StatusStrip1"
        Me.statusEditImageProperties.Visible = False
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel6.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(87, 29)
        Me.ToolStripStatusLabel6.Text = "File Name:"
        '
        'tsStatusFileName
        '
        Me.tsStatusFileName.AutoSize = False
        Me.tsStatusFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.tsStatusFileName.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusFileName.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.tsStatusFileName.ForeColor = System.Drawing.Color.White
        Me.tsStatusFileName.Name = "tsStatusFileName"
        Me.tsStatusFileName.Size = New System.Drawing.Size(916, 29)
        Me.tsStatusFileName.Spring = True
        Me.tsStatusFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel8
        '
        Me.ToolStripStatusLabel8.AutoSize = False
        Me.ToolStripStatusLabel8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        Me.ToolStripStatusLabel8.Size = New System.Drawing.Size(10, 29)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(107, 29)
        Me.ToolStripStatusLabel2.Text = "Image Width:"
        '
        'tsStatusImageWidth
        '
        Me.tsStatusImageWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.tsStatusImageWidth.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusImageWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsStatusImageWidth.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.tsStatusImageWidth.ForeColor = System.Drawing.Color.White
        Me.tsStatusImageWidth.Name = "tsStatusImageWidth"
        Me.tsStatusImageWidth.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.tsStatusImageWidth.Size = New System.Drawing.Size(43, 29)
        Me.tsStatusImageWidth.Text = "0"
        Me.tsStatusImageWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel4.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(10, 29)
        Me.ToolStripStatusLabel4.Text = "X"
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel7.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(60, 29)
        Me.ToolStripStatusLabel7.Text = "Height:"
        '
        'tsStatusImageHeight
        '
        Me.tsStatusImageHeight.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.tsStatusImageHeight.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusImageHeight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsStatusImageHeight.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.tsStatusImageHeight.ForeColor = System.Drawing.Color.White
        Me.tsStatusImageHeight.Name = "tsStatusImageHeight"
        Me.tsStatusImageHeight.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.tsStatusImageHeight.Size = New System.Drawing.Size(43, 29)
        Me.tsStatusImageHeight.Text = "0"
        Me.tsStatusImageHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(10, 29)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(94, 29)
        Me.ToolStripStatusLabel1.Text = "Megapixels:"
        '
        'tsStatusMegapixels
        '
        Me.tsStatusMegapixels.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.tsStatusMegapixels.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusMegapixels.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.tsStatusMegapixels.ForeColor = System.Drawing.Color.White
        Me.tsStatusMegapixels.Name = "tsStatusMegapixels"
        Me.tsStatusMegapixels.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.tsStatusMegapixels.Size = New System.Drawing.Size(24, 29)
        Me.tsStatusMegapixels.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel11
        '
        Me.ToolStripStatusLabel11.AutoSize = False
        Me.ToolStripStatusLabel11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel11.Name = "ToolStripStatusLabel11"
        Me.ToolStripStatusLabel11.Size = New System.Drawing.Size(10, 29)
        '
        'ToolStripStatusLabel12
        '
        Me.ToolStripStatusLabel12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel12.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel12.Name = "ToolStripStatusLabel12"
        Me.ToolStripStatusLabel12.Size = New System.Drawing.Size(77, 29)
        Me.ToolStripStatusLabel12.Text = "File Size:"
        '
        'tsStatusFileSize
        '
        Me.tsStatusFileSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.tsStatusFileSize.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusFileSize.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.tsStatusFileSize.ForeColor = System.Drawing.Color.White
        Me.tsStatusFileSize.Name = "tsStatusFileSize"
        Me.tsStatusFileSize.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.tsStatusFileSize.Size = New System.Drawing.Size(24, 29)
        Me.tsStatusFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CsImageForm2
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1258, 1376)
        Me.Controls.Add(Me.SfPanelPreview)
        Me.Controls.Add(Me.btnFocus)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1280, 784)
        Me.Name = "CsImageForm2"
        Me.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Image Insertion"
        Me.TopMost = True
        Me.SfPanelPreview.ResumeLayout(False)
        Me.panelStartup.ResumeLayout(False)
        CType(Me.picPdf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPaste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sfPanelSettings.ResumeLayout(False)
        Me.panelSettings.ResumeLayout(False)
        Me.panelFloating.ResumeLayout(False)
        Me.panelFloating.PerformLayout()
        Me.panelEdit.ResumeLayout(False)
        Me.panelWarning.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.sfPanelCrop.ResumeLayout(False)
        Me.sfPanelCrop.PerformLayout()
        Me.sfPanelResize.ResumeLayout(False)
        Me.sfPanelResize.PerformLayout()
        Me.panelMenu.ResumeLayout(False)
        Me.panelMenu.PerformLayout()
        Me.panelPdfPage.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.statusEditImageProperties.ResumeLayout(False)
        Me.statusEditImageProperties.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
