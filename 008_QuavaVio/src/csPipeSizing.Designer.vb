<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsPipeSizing
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.lvZones = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.btnCheckZones = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnCloseLateral = New System.Windows.Forms.Button()
        Me.btnOkLateral = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.sfPanelMultiple = New SF_Panel.SFPanel()
        Me.lvRunsets = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnEditRs = New System.Windows.Forms.Button()
        Me.btnDeleteRs = New System.Windows.Forms.Button()
        Me.btnAddRs = New System.Windows.Forms.Button()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.cmbOperationType = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnClose2 = New System.Windows.Forms.Button()
        Me.btnOkMainline = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.lvPipe = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.cmbPipeCategory = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.btnClose3 = New System.Windows.Forms.Button()
        Me.txtPressureVariance = New System.Windows.Forms.TextBox()
        Me.txtMainVelocity = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLateralVelocity = New System.Windows.Forms.TextBox()
        Me.cmbPipeLabelLocationType = New System.Windows.Forms.ComboBox()
        Me.chkAutoColorPipe = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.tabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.sfPanelMultiple.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.SfPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Controls.Add(Me.TabPage2)
        Me.tabMain.Controls.Add(Me.TabPage3)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Padding = New System.Drawing.Point(20, 5)
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(428, 594)
        Me.tabMain.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SfPanel1)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(420, 561)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Lateral Line Pipe"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SfPanel1
        '
        Me.SfPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel1.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
        Me.SfPanel1.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(0, 255, 255, 255)
        Me.SfPanel1.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel1.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel1.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.BodyBorderSize = 0.0!
        Me.SfPanel1.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel1.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.lvZones)
        Me.SfPanel1.Controls.Add(Me.btnCheckZones)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel1.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel1.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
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
        Me.SfPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(420, 521)
        Me.SfPanel1.TabIndex = 0
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Check Zones For Lateral Pipe Sizing"
        '
        'lvZones
        '
        Me.lvZones.CheckBoxes = True
        Me.lvZones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvZones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvZones.FullRowSelect = True
        Me.lvZones.GridLines = True
        Me.lvZones.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvZones.Location = New System.Drawing.Point(0, 63)
        Me.lvZones.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvZones.Name = "lvZones"
        Me.lvZones.Size = New System.Drawing.Size(420, 458)
        Me.lvZones.TabIndex = 1
        Me.lvZones.UseCompatibleStateImageBehavior = False
        Me.lvZones.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 292
        '
        'btnCheckZones
        '
        Me.btnCheckZones.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnCheckZones.Location = New System.Drawing.Point(0, 34)
        Me.btnCheckZones.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCheckZones.Name = "btnCheckZones"
        Me.btnCheckZones.Size = New System.Drawing.Size(420, 29)
        Me.btnCheckZones.TabIndex = 0
        Me.btnCheckZones.Text = "Check All Zones"
        Me.btnCheckZones.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnCloseLateral)
        Me.Panel2.Controls.Add(Me.btnOkLateral)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 521)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(420, 40)
        Me.Panel2.TabIndex = 1
        '
        'btnCloseLateral
        '
        Me.btnCloseLateral.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseLateral.Location = New System.Drawing.Point(322, 8)
        Me.btnCloseLateral.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCloseLateral.Name = "btnCloseLateral"
        Me.btnCloseLateral.Size = New System.Drawing.Size(94, 29)
        Me.btnCloseLateral.TabIndex = 29
        Me.btnCloseLateral.Text = "&Close"
        '
        'btnOkLateral
        '
        Me.btnOkLateral.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkLateral.Location = New System.Drawing.Point(222, 8)
        Me.btnOkLateral.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOkLateral.Name = "btnOkLateral"
        Me.btnOkLateral.Size = New System.Drawing.Size(94, 29)
        Me.btnOkLateral.TabIndex = 28
        Me.btnOkLateral.Text = "&OK"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.sfPanelMultiple)
        Me.TabPage2.Controls.Add(Me.SfPanel2)
        Me.TabPage2.Controls.Add(Me.Panel4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(420, 561)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Mainline Pipe"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'sfPanelMultiple
        '
        Me.sfPanelMultiple.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelMultiple.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelMultiple.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.sfPanelMultiple.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
        Me.sfPanelMultiple.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(0, 255, 255, 255)
        Me.sfPanelMultiple.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelMultiple.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelMultiple.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelMultiple.BodyBorderSize = 0.0!
        Me.sfPanelMultiple.BodyBorderTopLeftRadius = 0.0R
        Me.sfPanelMultiple.BodyBorderTopRightRadius = 0.0R
        Me.sfPanelMultiple.Collapsed = False
        Me.sfPanelMultiple.Controls.Add(Me.lvRunsets)
        Me.sfPanelMultiple.Controls.Add(Me.Panel1)
        Me.sfPanelMultiple.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfPanelMultiple.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelMultiple.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.sfPanelMultiple.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
        Me.sfPanelMultiple.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelMultiple.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelMultiple.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelMultiple.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelMultiple.HeaderBorderSize = 1.0!
        Me.sfPanelMultiple.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelMultiple.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelMultiple.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelMultiple.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelMultiple.HeaderFontShadow = False
        Me.sfPanelMultiple.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelMultiple.IsFixed = True
        Me.sfPanelMultiple.Location = New System.Drawing.Point(0, 60)
        Me.sfPanelMultiple.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.sfPanelMultiple.Name = "sfPanelMultiple"
        Me.sfPanelMultiple.Padding = New System.Windows.Forms.Padding(0, 34, 0, 6)
        Me.sfPanelMultiple.Size = New System.Drawing.Size(420, 453)
        Me.sfPanelMultiple.TabIndex = 32
        Me.sfPanelMultiple.Tag = Nothing
        Me.sfPanelMultiple.Text = "SfPanel1"
        Me.sfPanelMultiple.TitleText = "Simultaneous Valve Run Set Setup & Selection"
        '
        'lvRunsets
        '
        Me.lvRunsets.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader5})
        Me.lvRunsets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvRunsets.FullRowSelect = True
        Me.lvRunsets.GridLines = True
        Me.lvRunsets.HideSelection = False
        Me.lvRunsets.Location = New System.Drawing.Point(0, 34)
        Me.lvRunsets.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvRunsets.MultiSelect = False
        Me.lvRunsets.Name = "lvRunsets"
        Me.lvRunsets.Size = New System.Drawing.Size(420, 380)
        Me.lvRunsets.TabIndex = 0
        Me.lvRunsets.UseCompatibleStateImageBehavior = False
        Me.lvRunsets.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Run Set Valves"
        Me.ColumnHeader2.Width = 207
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Run Set Flow"
        Me.ColumnHeader5.Width = 91
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.btnEditRs)
        Me.Panel1.Controls.Add(Me.btnDeleteRs)
        Me.Panel1.Controls.Add(Me.btnAddRs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 414)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(420, 33)
        Me.Panel1.TabIndex = 1
        '
        'btnEditRs
        '
        Me.btnEditRs.Location = New System.Drawing.Point(272, 0)
        Me.btnEditRs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnEditRs.Name = "btnEditRs"
        Me.btnEditRs.Size = New System.Drawing.Size(125, 29)
        Me.btnEditRs.TabIndex = 2
        Me.btnEditRs.Text = "&Edit Run Set"
        Me.btnEditRs.UseVisualStyleBackColor = True
        '
        'btnDeleteRs
        '
        Me.btnDeleteRs.Location = New System.Drawing.Point(140, 0)
        Me.btnDeleteRs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteRs.Name = "btnDeleteRs"
        Me.btnDeleteRs.Size = New System.Drawing.Size(125, 29)
        Me.btnDeleteRs.TabIndex = 1
        Me.btnDeleteRs.Text = "&Delete Run Set"
        Me.btnDeleteRs.UseVisualStyleBackColor = True
        '
        'btnAddRs
        '
        Me.btnAddRs.Location = New System.Drawing.Point(8, 0)
        Me.btnAddRs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddRs.Name = "btnAddRs"
        Me.btnAddRs.Size = New System.Drawing.Size(125, 29)
        Me.btnAddRs.TabIndex = 0
        Me.btnAddRs.Text = "&Add Run Set"
        Me.btnAddRs.UseVisualStyleBackColor = True
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel2.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
        Me.SfPanel2.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(0, 255, 255, 255)
        Me.SfPanel2.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel2.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel2.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.BodyBorderSize = 0.0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.cmbOperationType)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel2.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel2.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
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
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(420, 60)
        Me.SfPanel2.TabIndex = 31
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Valve Operation Type"
        '
        'cmbOperationType
        '
        Me.cmbOperationType.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbOperationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOperationType.FormattingEnabled = True
        Me.cmbOperationType.Items.AddRange(New Object() {"Independent valve operation", "Simultaneous valve operation"})
        Me.cmbOperationType.Location = New System.Drawing.Point(0, 34)
        Me.cmbOperationType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbOperationType.Name = "cmbOperationType"
        Me.cmbOperationType.Size = New System.Drawing.Size(420, 24)
        Me.cmbOperationType.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnClose2)
        Me.Panel4.Controls.Add(Me.btnOkMainline)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 513)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(420, 48)
        Me.Panel4.TabIndex = 11
        '
        'btnClose2
        '
        Me.btnClose2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose2.Location = New System.Drawing.Point(322, 15)
        Me.btnClose2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose2.Name = "btnClose2"
        Me.btnClose2.Size = New System.Drawing.Size(94, 29)
        Me.btnClose2.TabIndex = 31
        Me.btnClose2.Text = "&Close"
        '
        'btnOkMainline
        '
        Me.btnOkMainline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkMainline.Location = New System.Drawing.Point(222, 15)
        Me.btnOkMainline.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOkMainline.Name = "btnOkMainline"
        Me.btnOkMainline.Size = New System.Drawing.Size(94, 29)
        Me.btnOkMainline.TabIndex = 30
        Me.btnOkMainline.Text = "&OK"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SfPanel3)
        Me.TabPage3.Controls.Add(Me.SfPanel4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(420, 561)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Sizing Options"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SfPanel3
        '
        Me.SfPanel3.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel3.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel3.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel3.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
        Me.SfPanel3.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(0, 255, 255, 255)
        Me.SfPanel3.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel3.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel3.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.BodyBorderSize = 0.0!
        Me.SfPanel3.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel3.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel3.Collapsed = False
        Me.SfPanel3.Controls.Add(Me.lvPipe)
        Me.SfPanel3.Controls.Add(Me.Panel11)
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel3.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel3.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel3.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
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
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 34, 0, 4)
        Me.SfPanel3.Size = New System.Drawing.Size(420, 326)
        Me.SfPanel3.TabIndex = 0
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Pipe Selection"
        '
        'lvPipe
        '
        Me.lvPipe.CheckBoxes = True
        Me.lvPipe.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.lvPipe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPipe.FullRowSelect = True
        Me.lvPipe.GridLines = True
        Me.lvPipe.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPipe.Location = New System.Drawing.Point(0, 66)
        Me.lvPipe.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvPipe.Name = "lvPipe"
        Me.lvPipe.Size = New System.Drawing.Size(420, 256)
        Me.lvPipe.TabIndex = 1
        Me.lvPipe.UseCompatibleStateImageBehavior = False
        Me.lvPipe.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Check Pipe Sizes Used For Sizing"
        Me.ColumnHeader4.Width = 293
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.cmbPipeCategory)
        Me.Panel11.Controls.Add(Me.Label2)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(0, 34)
        Me.Panel11.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(420, 32)
        Me.Panel11.TabIndex = 0
        '
        'cmbPipeCategory
        '
        Me.cmbPipeCategory.DisplayMember = "text"
        Me.cmbPipeCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPipeCategory.Location = New System.Drawing.Point(120, 5)
        Me.cmbPipeCategory.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbPipeCategory.Name = "cmbPipeCategory"
        Me.cmbPipeCategory.Size = New System.Drawing.Size(239, 24)
        Me.cmbPipeCategory.TabIndex = 1
        Me.cmbPipeCategory.ValueMember = "value"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 8)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 25)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Pipe Category:"
        '
        'SfPanel4
        '
        Me.SfPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel4.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel4.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
        Me.SfPanel4.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(0, 255, 255, 255)
        Me.SfPanel4.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel4.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel4.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.BodyBorderSize = 0.0!
        Me.SfPanel4.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel4.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel4.Collapsed = False
        Me.SfPanel4.Controls.Add(Me.btnClose3)
        Me.SfPanel4.Controls.Add(Me.txtPressureVariance)
        Me.SfPanel4.Controls.Add(Me.txtMainVelocity)
        Me.SfPanel4.Controls.Add(Me.Label3)
        Me.SfPanel4.Controls.Add(Me.txtLateralVelocity)
        Me.SfPanel4.Controls.Add(Me.cmbPipeLabelLocationType)
        Me.SfPanel4.Controls.Add(Me.chkAutoColorPipe)
        Me.SfPanel4.Controls.Add(Me.Label5)
        Me.SfPanel4.Controls.Add(Me.Label7)
        Me.SfPanel4.Controls.Add(Me.Label6)
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel4.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel4.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel4.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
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
        Me.SfPanel4.Location = New System.Drawing.Point(0, 326)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(420, 235)
        Me.SfPanel4.TabIndex = 1
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel4"
        Me.SfPanel4.TitleText = "Sizing Options"
        '
        'btnClose3
        '
        Me.btnClose3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose3.Location = New System.Drawing.Point(322, 202)
        Me.btnClose3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose3.Name = "btnClose3"
        Me.btnClose3.Size = New System.Drawing.Size(94, 29)
        Me.btnClose3.TabIndex = 9
        Me.btnClose3.Text = "&Close"
        '
        'txtPressureVariance
        '
        Me.txtPressureVariance.Location = New System.Drawing.Point(270, 92)
        Me.txtPressureVariance.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtPressureVariance.Name = "txtPressureVariance"
        Me.txtPressureVariance.Size = New System.Drawing.Size(79, 22)
        Me.txtPressureVariance.TabIndex = 5
        '
        'txtMainVelocity
        '
        Me.txtMainVelocity.Location = New System.Drawing.Point(270, 62)
        Me.txtMainVelocity.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtMainVelocity.Name = "txtMainVelocity"
        Me.txtMainVelocity.Size = New System.Drawing.Size(79, 22)
        Me.txtMainVelocity.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 35)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(252, 25)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Maximum Lateral Line Velocity:"
        '
        'txtLateralVelocity
        '
        Me.txtLateralVelocity.Location = New System.Drawing.Point(270, 32)
        Me.txtLateralVelocity.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLateralVelocity.Name = "txtLateralVelocity"
        Me.txtLateralVelocity.Size = New System.Drawing.Size(79, 22)
        Me.txtLateralVelocity.TabIndex = 1
        '
        'cmbPipeLabelLocationType
        '
        Me.cmbPipeLabelLocationType.DisplayMember = "text"
        Me.cmbPipeLabelLocationType.Items.AddRange(New Object() {"All Pipe", "Size Transitions"})
        Me.cmbPipeLabelLocationType.Location = New System.Drawing.Point(270, 122)
        Me.cmbPipeLabelLocationType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbPipeLabelLocationType.Name = "cmbPipeLabelLocationType"
        Me.cmbPipeLabelLocationType.Size = New System.Drawing.Size(142, 24)
        Me.cmbPipeLabelLocationType.TabIndex = 7
        Me.cmbPipeLabelLocationType.ValueMember = "value"
        '
        'chkAutoColorPipe
        '
        Me.chkAutoColorPipe.Location = New System.Drawing.Point(14, 162)
        Me.chkAutoColorPipe.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkAutoColorPipe.Name = "chkAutoColorPipe"
        Me.chkAutoColorPipe.Size = New System.Drawing.Size(402, 30)
        Me.chkAutoColorPipe.TabIndex = 8
        Me.chkAutoColorPipe.Text = "Color Lateral Line Pipe per Zone"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 65)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(252, 25)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Maximum Mainline Velocity:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 125)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(252, 25)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Label Locations:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(10, 95)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(252, 25)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Percent Allowable Pressure Variance:"
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'CsPipeSizing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(428, 594)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(446, 968)
        Me.MinimumSize = New System.Drawing.Size(446, 458)
        Me.Name = "CsPipeSizing"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Automatic Pipe Sizing"
        Me.TopMost = True
        Me.tabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.sfPanelMultiple.ResumeLayout(False)
        Me.sfPanelMultiple.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.SfPanel4.ResumeLayout(False)
        Me.SfPanel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lvZones As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmbPipeCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents lvPipe As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbPipeLabelLocationType As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutoColorPipe As System.Windows.Forms.CheckBox
    Friend WithEvents txtLateralVelocity As System.Windows.Forms.TextBox
    Friend WithEvents txtMainVelocity As System.Windows.Forms.TextBox
    Friend WithEvents txtPressureVariance As System.Windows.Forms.TextBox
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents sfPanelMultiple As SF_Panel.SFPanel
    Friend WithEvents lvRunsets As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnEditRs As System.Windows.Forms.Button
    Friend WithEvents btnDeleteRs As System.Windows.Forms.Button
    Friend WithEvents btnAddRs As System.Windows.Forms.Button
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents cmbOperationType As System.Windows.Forms.ComboBox
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents btnCheckZones As System.Windows.Forms.Button
    Friend WithEvents btnOkLateral As System.Windows.Forms.Button
    Friend WithEvents btnCloseLateral As System.Windows.Forms.Button
    Friend WithEvents btnClose2 As System.Windows.Forms.Button
    Friend WithEvents btnOkMainline As System.Windows.Forms.Button
    Friend WithEvents btnClose3 As System.Windows.Forms.Button
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
End Class
