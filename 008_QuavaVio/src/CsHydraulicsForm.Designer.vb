<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsHydraulicsForm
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
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.cmbOperationType = New System.Windows.Forms.ComboBox()
        Me.sfPanelMultiple = New SF_Panel.SFPanel()
        Me.lvRunsets = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnEditRs = New System.Windows.Forms.Button()
        Me.btnDeleteRs = New System.Windows.Forms.Button()
        Me.btnAddRs = New System.Windows.Forms.Button()
        Me.sfPanelSingle = New SF_Panel.SFPanel()
        Me.cmbZone = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.txtHydraulicsFlowArrowSize = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbTransparency = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SfPanel2.SuspendLayout()
        Me.sfPanelMultiple.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.sfPanelSingle.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.SfPanel2.BodyBorderTopLeftRadius = 0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.cmbOperationType)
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
        Me.SfPanel2.Location = New System.Drawing.Point(2, 2)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(274, 69)
        Me.SfPanel2.TabIndex = 0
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
        Me.cmbOperationType.Size = New System.Drawing.Size(274, 24)
        Me.cmbOperationType.TabIndex = 0
        '
        'sfPanelMultiple
        '
        Me.sfPanelMultiple.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelMultiple.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelMultiple.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelMultiple.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelMultiple.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelMultiple.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelMultiple.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelMultiple.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelMultiple.BodyBorderSize = 0.0!
        Me.sfPanelMultiple.BodyBorderTopLeftRadius = 0R
        Me.sfPanelMultiple.BodyBorderTopRightRadius = 0R
        Me.sfPanelMultiple.Collapsed = False
        Me.sfPanelMultiple.Controls.Add(Me.lvRunsets)
        Me.sfPanelMultiple.Controls.Add(Me.Panel1)
        Me.sfPanelMultiple.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfPanelMultiple.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelMultiple.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelMultiple.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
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
        Me.sfPanelMultiple.Location = New System.Drawing.Point(2, 140)
        Me.sfPanelMultiple.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.sfPanelMultiple.Name = "sfPanelMultiple"
        Me.sfPanelMultiple.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.sfPanelMultiple.Size = New System.Drawing.Size(274, 386)
        Me.sfPanelMultiple.TabIndex = 2
        Me.sfPanelMultiple.Tag = Nothing
        Me.sfPanelMultiple.Text = "SfPanel1"
        Me.sfPanelMultiple.TitleText = "Simultaneous Valve Setup & Selection"
        '
        'lvRunsets
        '
        Me.lvRunsets.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvRunsets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvRunsets.FullRowSelect = True
        Me.lvRunsets.GridLines = True
        Me.lvRunsets.HideSelection = False
        Me.lvRunsets.Location = New System.Drawing.Point(0, 34)
        Me.lvRunsets.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvRunsets.MultiSelect = False
        Me.lvRunsets.Name = "lvRunsets"
        Me.lvRunsets.Size = New System.Drawing.Size(274, 321)
        Me.lvRunsets.TabIndex = 0
        Me.lvRunsets.UseCompatibleStateImageBehavior = False
        Me.lvRunsets.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Run Set Valves"
        Me.ColumnHeader4.Width = 114
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Run Set Flow"
        Me.ColumnHeader5.Width = 91
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnEditRs)
        Me.Panel1.Controls.Add(Me.btnDeleteRs)
        Me.Panel1.Controls.Add(Me.btnAddRs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 355)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(274, 31)
        Me.Panel1.TabIndex = 1
        '
        'btnEditRs
        '
        Me.btnEditRs.Location = New System.Drawing.Point(189, 1)
        Me.btnEditRs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnEditRs.Name = "btnEditRs"
        Me.btnEditRs.Size = New System.Drawing.Size(78, 25)
        Me.btnEditRs.TabIndex = 2
        Me.btnEditRs.Text = "&Edit"
        Me.btnEditRs.UseVisualStyleBackColor = True
        '
        'btnDeleteRs
        '
        Me.btnDeleteRs.Location = New System.Drawing.Point(104, 1)
        Me.btnDeleteRs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteRs.Name = "btnDeleteRs"
        Me.btnDeleteRs.Size = New System.Drawing.Size(78, 25)
        Me.btnDeleteRs.TabIndex = 1
        Me.btnDeleteRs.Text = "&Delete"
        Me.btnDeleteRs.UseVisualStyleBackColor = True
        '
        'btnAddRs
        '
        Me.btnAddRs.Location = New System.Drawing.Point(19, 1)
        Me.btnAddRs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddRs.Name = "btnAddRs"
        Me.btnAddRs.Size = New System.Drawing.Size(78, 25)
        Me.btnAddRs.TabIndex = 0
        Me.btnAddRs.Text = "&Add"
        Me.btnAddRs.UseVisualStyleBackColor = True
        '
        'sfPanelSingle
        '
        Me.sfPanelSingle.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelSingle.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelSingle.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelSingle.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelSingle.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelSingle.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelSingle.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelSingle.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelSingle.BodyBorderSize = 0.0!
        Me.sfPanelSingle.BodyBorderTopLeftRadius = 0R
        Me.sfPanelSingle.BodyBorderTopRightRadius = 0R
        Me.sfPanelSingle.Collapsed = False
        Me.sfPanelSingle.Controls.Add(Me.cmbZone)
        Me.sfPanelSingle.Controls.Add(Me.Label5)
        Me.sfPanelSingle.Dock = System.Windows.Forms.DockStyle.Top
        Me.sfPanelSingle.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelSingle.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelSingle.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelSingle.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelSingle.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelSingle.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelSingle.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelSingle.HeaderBorderSize = 1.0!
        Me.sfPanelSingle.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelSingle.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelSingle.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelSingle.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelSingle.HeaderFontShadow = False
        Me.sfPanelSingle.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelSingle.IsFixed = True
        Me.sfPanelSingle.Location = New System.Drawing.Point(2, 71)
        Me.sfPanelSingle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.sfPanelSingle.Name = "sfPanelSingle"
        Me.sfPanelSingle.Padding = New System.Windows.Forms.Padding(0, 34, 0, 6)
        Me.sfPanelSingle.Size = New System.Drawing.Size(274, 69)
        Me.sfPanelSingle.TabIndex = 1
        Me.sfPanelSingle.Tag = Nothing
        Me.sfPanelSingle.Text = "SfPanel3"
        Me.sfPanelSingle.TitleText = "Single Valve Selection"
        '
        'cmbZone
        '
        Me.cmbZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbZone.Location = New System.Drawing.Point(54, 34)
        Me.cmbZone.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbZone.MaxDropDownItems = 20
        Me.cmbZone.Name = "cmbZone"
        Me.cmbZone.Size = New System.Drawing.Size(126, 24)
        Me.cmbZone.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 36)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 25)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Zone:"
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'btnOk
        '
        Me.btnOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnOk.Location = New System.Drawing.Point(2, 627)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(274, 29)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "&Calculate"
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
        Me.SfPanel1.BodyBorderTopLeftRadius = 0R
        Me.SfPanel1.BodyBorderTopRightRadius = 0R
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.txtHydraulicsFlowArrowSize)
        Me.SfPanel1.Controls.Add(Me.Label2)
        Me.SfPanel1.Controls.Add(Me.cmbTransparency)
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
        Me.SfPanel1.Location = New System.Drawing.Point(2, 526)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 6)
        Me.SfPanel1.Size = New System.Drawing.Size(274, 101)
        Me.SfPanel1.TabIndex = 3
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel3"
        Me.SfPanel1.TitleText = "Hydraulics Analysis Settings"
        '
        'txtHydraulicsFlowArrowSize
        '
        Me.txtHydraulicsFlowArrowSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHydraulicsFlowArrowSize.Location = New System.Drawing.Point(164, 72)
        Me.txtHydraulicsFlowArrowSize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtHydraulicsFlowArrowSize.Name = "txtHydraulicsFlowArrowSize"
        Me.txtHydraulicsFlowArrowSize.Size = New System.Drawing.Size(105, 23)
        Me.txtHydraulicsFlowArrowSize.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 75)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 25)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Flow Arrow Size:"
        '
        'cmbTransparency
        '
        Me.cmbTransparency.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTransparency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTransparency.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTransparency.Items.AddRange(New Object() {"None", "Low", "Med", "High", "Full"})
        Me.cmbTransparency.Location = New System.Drawing.Point(164, 36)
        Me.cmbTransparency.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbTransparency.MaxDropDownItems = 20
        Me.cmbTransparency.Name = "cmbTransparency"
        Me.cmbTransparency.Size = New System.Drawing.Size(105, 24)
        Me.cmbTransparency.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 39)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Object Transparency:"
        '
        'CsHydraulicsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(278, 658)
        Me.Controls.Add(Me.sfPanelMultiple)
        Me.Controls.Add(Me.SfPanel1)
        Me.Controls.Add(Me.sfPanelSingle)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.btnOk)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(296, 1218)
        Me.MinimumSize = New System.Drawing.Size(296, 275)
        Me.Name = "CsHydraulicsForm"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Hydraulics"
        Me.TopMost = True
        Me.SfPanel2.ResumeLayout(False)
        Me.sfPanelMultiple.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.sfPanelSingle.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents cmbOperationType As System.Windows.Forms.ComboBox
    Friend WithEvents sfPanelMultiple As SF_Panel.SFPanel
    Friend WithEvents lvRunsets As System.Windows.Forms.ListView
    Friend WithEvents sfPanelSingle As SF_Panel.SFPanel
    Friend WithEvents cmbZone As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnEditRs As System.Windows.Forms.Button
    Friend WithEvents btnDeleteRs As System.Windows.Forms.Button
    Friend WithEvents btnAddRs As System.Windows.Forms.Button
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents cmbTransparency As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtHydraulicsFlowArrowSize As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
