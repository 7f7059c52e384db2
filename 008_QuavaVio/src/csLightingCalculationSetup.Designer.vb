<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsLightingCalculationSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsLightingCalculationSetup))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtMaximumAllowableVoltageDrop = New System.Windows.Forms.TextBox()
        Me.btnCalculate = New System.Windows.Forms.Button()
        Me.chkSizeWire = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkAutoColorWire = New System.Windows.Forms.CheckBox()
        Me.cmbWireLabelLocationType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.btnAddWire = New System.Windows.Forms.Button()
        Me.btnDeleteWire = New System.Windows.Forms.Button()
        Me.btnRenameWire = New System.Windows.Forms.Button()
        Me.lvMain = New System.Windows.Forms.ListView()
        Me.Description = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.Panel1.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 129)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(271, 30)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Maximum Allowable Voltage Drop:"
        '
        'txtMaximumAllowableVoltageDrop
        '
        Me.txtMaximumAllowableVoltageDrop.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaximumAllowableVoltageDrop.Location = New System.Drawing.Point(290, 125)
        Me.txtMaximumAllowableVoltageDrop.Margin = New System.Windows.Forms.Padding(5)
        Me.txtMaximumAllowableVoltageDrop.Name = "txtMaximumAllowableVoltageDrop"
        Me.txtMaximumAllowableVoltageDrop.Size = New System.Drawing.Size(82, 26)
        Me.txtMaximumAllowableVoltageDrop.TabIndex = 3
        '
        'btnCalculate
        '
        Me.btnCalculate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCalculate.Location = New System.Drawing.Point(89, 17)
        Me.btnCalculate.Margin = New System.Windows.Forms.Padding(5)
        Me.btnCalculate.Name = "btnCalculate"
        Me.btnCalculate.Size = New System.Drawing.Size(264, 35)
        Me.btnCalculate.TabIndex = 0
        Me.btnCalculate.Text = "Calculate"
        '
        'chkSizeWire
        '
        Me.chkSizeWire.AutoSize = True
        Me.chkSizeWire.BackColor = System.Drawing.Color.Transparent
        Me.chkSizeWire.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSizeWire.Location = New System.Drawing.Point(14, 45)
        Me.chkSizeWire.Margin = New System.Windows.Forms.Padding(5)
        Me.chkSizeWire.Name = "chkSizeWire"
        Me.chkSizeWire.Size = New System.Drawing.Size(286, 24)
        Me.chkSizeWire.TabIndex = 0
        Me.chkSizeWire.Text = "Size Wire to Recommended Gauge"
        Me.chkSizeWire.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(361, 17)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 35)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnCalculate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 561)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(480, 58)
        Me.Panel1.TabIndex = 6
        '
        'chkAutoColorWire
        '
        Me.chkAutoColorWire.AutoSize = True
        Me.chkAutoColorWire.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoColorWire.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoColorWire.Location = New System.Drawing.Point(14, 81)
        Me.chkAutoColorWire.Margin = New System.Windows.Forms.Padding(5)
        Me.chkAutoColorWire.Name = "chkAutoColorWire"
        Me.chkAutoColorWire.Size = New System.Drawing.Size(211, 24)
        Me.chkAutoColorWire.TabIndex = 1
        Me.chkAutoColorWire.Text = "Color Code Wire by Zone"
        Me.chkAutoColorWire.UseVisualStyleBackColor = False
        '
        'cmbWireLabelLocationType
        '
        Me.cmbWireLabelLocationType.DisplayMember = "text"
        Me.cmbWireLabelLocationType.Items.AddRange(New Object() {"All Wire", "Size Transitions"})
        Me.cmbWireLabelLocationType.Location = New System.Drawing.Point(290, 165)
        Me.cmbWireLabelLocationType.Margin = New System.Windows.Forms.Padding(5)
        Me.cmbWireLabelLocationType.Name = "cmbWireLabelLocationType"
        Me.cmbWireLabelLocationType.Size = New System.Drawing.Size(178, 28)
        Me.cmbWireLabelLocationType.TabIndex = 5
        Me.cmbWireLabelLocationType.ValueMember = "value"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 169)
        Me.Label7.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(302, 30)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Wire Label Locations:"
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
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.btnAddWire)
        Me.SfPanel2.Controls.Add(Me.btnDeleteWire)
        Me.SfPanel2.Controls.Add(Me.btnRenameWire)
        Me.SfPanel2.Controls.Add(Me.lvMain)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Fill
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
        Me.SfPanel2.HeaderFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.HeaderFontShadow = False
        Me.SfPanel2.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.Location = New System.Drawing.Point(0, 212)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(480, 349)
        Me.SfPanel2.TabIndex = 7
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Wire Selection"
        '
        'btnAddWire
        '
        Me.btnAddWire.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddWire.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddWire.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddWire.ForeColor = System.Drawing.Color.Black
        Me.btnAddWire.Image = CType(resources.GetObject("btnAddWire.Image"), System.Drawing.Image)
        Me.btnAddWire.Location = New System.Drawing.Point(559, 5)
        Me.btnAddWire.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddWire.Name = "btnAddWire"
        Me.btnAddWire.Size = New System.Drawing.Size(34, 34)
        Me.btnAddWire.TabIndex = 23
        Me.btnAddWire.UseVisualStyleBackColor = False
        Me.btnAddWire.Visible = False
        '
        'btnDeleteWire
        '
        Me.btnDeleteWire.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteWire.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteWire.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteWire.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteWire.Image = CType(resources.GetObject("btnDeleteWire.Image"), System.Drawing.Image)
        Me.btnDeleteWire.Location = New System.Drawing.Point(592, 5)
        Me.btnDeleteWire.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDeleteWire.Name = "btnDeleteWire"
        Me.btnDeleteWire.Size = New System.Drawing.Size(34, 34)
        Me.btnDeleteWire.TabIndex = 24
        Me.btnDeleteWire.UseVisualStyleBackColor = False
        Me.btnDeleteWire.Visible = False
        '
        'btnRenameWire
        '
        Me.btnRenameWire.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRenameWire.BackColor = System.Drawing.SystemColors.Control
        Me.btnRenameWire.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameWire.ForeColor = System.Drawing.Color.Black
        Me.btnRenameWire.Image = CType(resources.GetObject("btnRenameWire.Image"), System.Drawing.Image)
        Me.btnRenameWire.Location = New System.Drawing.Point(623, 5)
        Me.btnRenameWire.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRenameWire.Name = "btnRenameWire"
        Me.btnRenameWire.Size = New System.Drawing.Size(34, 34)
        Me.btnRenameWire.TabIndex = 25
        Me.btnRenameWire.UseVisualStyleBackColor = False
        Me.btnRenameWire.Visible = False
        '
        'lvMain
        '
        Me.lvMain.CheckBoxes = True
        Me.lvMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Description})
        Me.lvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMain.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvMain.FullRowSelect = True
        Me.lvMain.GridLines = True
        Me.lvMain.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvMain.HideSelection = False
        Me.lvMain.Location = New System.Drawing.Point(0, 40)
        Me.lvMain.Margin = New System.Windows.Forms.Padding(2)
        Me.lvMain.MultiSelect = False
        Me.lvMain.Name = "lvMain"
        Me.lvMain.Size = New System.Drawing.Size(480, 309)
        Me.lvMain.TabIndex = 0
        Me.lvMain.UseCompatibleStateImageBehavior = False
        Me.lvMain.View = System.Windows.Forms.View.Details
        '
        'Description
        '
        Me.Description.Text = "Description"
        Me.Description.Width = 240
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
        Me.SfPanel1.Controls.Add(Me.chkSizeWire)
        Me.SfPanel1.Controls.Add(Me.Label1)
        Me.SfPanel1.Controls.Add(Me.cmbWireLabelLocationType)
        Me.SfPanel1.Controls.Add(Me.txtMaximumAllowableVoltageDrop)
        Me.SfPanel1.Controls.Add(Me.Label7)
        Me.SfPanel1.Controls.Add(Me.chkAutoColorWire)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Top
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
        Me.SfPanel1.HeaderFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.HeaderFontShadow = False
        Me.SfPanel1.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(480, 212)
        Me.SfPanel1.TabIndex = 8
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Settings"
        '
        'CsLightingCalculationSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(480, 619)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.SfPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximumSize = New System.Drawing.Size(502, 675)
        Me.MinimumSize = New System.Drawing.Size(502, 675)
        Me.Name = "CsLightingCalculationSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lighting Calculation Settings"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtMaximumAllowableVoltageDrop As TextBox
    Friend WithEvents btnCalculate As Button
    Friend WithEvents chkSizeWire As CheckBox
    Friend WithEvents btnClose As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents chkAutoColorWire As CheckBox
    Friend WithEvents cmbWireLabelLocationType As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents btnAddWire As Button
    Friend WithEvents btnDeleteWire As Button
    Friend WithEvents btnRenameWire As Button
    Friend WithEvents lvMain As ListView
    Friend WithEvents Description As ColumnHeader
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
End Class
