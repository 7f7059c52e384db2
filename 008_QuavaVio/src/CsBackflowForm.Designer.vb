<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsBackflowForm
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
        Me.chkShowFlowLoss = New System.Windows.Forms.CheckBox()
        Me.lvMain = New System.Windows.Forms.ListView()
        Me.Description = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.sfPanelProperties = New SF_Panel.SFPanel()
        Me.lblInlet = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.cmbFilterType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbManufacturers = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.symbolBrowser = New QuavaVio.CsSymbolBrowser()
        Me.SfPanel2.SuspendLayout()
        Me.sfPanelProperties.SuspendLayout()
        Me.Panel1.SuspendLayout()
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
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.chkShowFlowLoss)
        Me.SfPanel2.Controls.Add(Me.lvMain)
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
        Me.SfPanel2.Location = New System.Drawing.Point(0, 113)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(5)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 41, 0, 5)
        Me.SfPanel2.Size = New System.Drawing.Size(428, 335)
        Me.SfPanel2.TabIndex = 1
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Backflow Assembly Selection"
        '
        'chkShowFlowLoss
        '
        Me.chkShowFlowLoss.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowFlowLoss.AutoSize = True
        Me.chkShowFlowLoss.BackColor = System.Drawing.Color.Transparent
        Me.chkShowFlowLoss.ForeColor = System.Drawing.Color.White
        Me.chkShowFlowLoss.Location = New System.Drawing.Point(271, 5)
        Me.chkShowFlowLoss.Margin = New System.Windows.Forms.Padding(5)
        Me.chkShowFlowLoss.Name = "chkShowFlowLoss"
        Me.chkShowFlowLoss.Size = New System.Drawing.Size(152, 23)
        Me.chkShowFlowLoss.TabIndex = 0
        Me.chkShowFlowLoss.Text = "Show Flow/Loss"
        Me.chkShowFlowLoss.UseVisualStyleBackColor = False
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
        Me.lvMain.Location = New System.Drawing.Point(0, 41)
        Me.lvMain.Margin = New System.Windows.Forms.Padding(5)
        Me.lvMain.MultiSelect = False
        Me.lvMain.Name = "lvMain"
        Me.lvMain.Size = New System.Drawing.Size(428, 289)
        Me.lvMain.TabIndex = 1
        Me.lvMain.UseCompatibleStateImageBehavior = False
        Me.lvMain.View = System.Windows.Forms.View.Details
        '
        'Description
        '
        Me.Description.Text = "Description"
        Me.Description.Width = 275
        '
        'sfPanelProperties
        '
        Me.sfPanelProperties.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelProperties.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelProperties.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelProperties.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelProperties.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelProperties.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelProperties.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelProperties.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelProperties.BodyBorderSize = 0.0!
        Me.sfPanelProperties.BodyBorderTopLeftRadius = 0.0R
        Me.sfPanelProperties.BodyBorderTopRightRadius = 0.0R
        Me.sfPanelProperties.Collapsed = False
        Me.sfPanelProperties.Controls.Add(Me.lblInlet)
        Me.sfPanelProperties.Controls.Add(Me.Label5)
        Me.sfPanelProperties.Controls.Add(Me.symbolBrowser)
        Me.sfPanelProperties.Controls.Add(Me.Label4)
        Me.sfPanelProperties.Controls.Add(Me.lblColor)
        Me.sfPanelProperties.Controls.Add(Me.Label16)
        Me.sfPanelProperties.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sfPanelProperties.Enabled = False
        Me.sfPanelProperties.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sfPanelProperties.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelProperties.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelProperties.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelProperties.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelProperties.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelProperties.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelProperties.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelProperties.HeaderBorderSize = 1.0!
        Me.sfPanelProperties.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelProperties.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelProperties.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelProperties.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelProperties.HeaderFontShadow = False
        Me.sfPanelProperties.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelProperties.IsFixed = False
        Me.sfPanelProperties.Location = New System.Drawing.Point(0, 448)
        Me.sfPanelProperties.Margin = New System.Windows.Forms.Padding(5)
        Me.sfPanelProperties.Name = "sfPanelProperties"
        Me.sfPanelProperties.Padding = New System.Windows.Forms.Padding(0, 41, 0, 0)
        Me.sfPanelProperties.Size = New System.Drawing.Size(428, 191)
        Me.sfPanelProperties.TabIndex = 2
        Me.sfPanelProperties.Tag = Nothing
        Me.sfPanelProperties.Text = "SfPanel4"
        Me.sfPanelProperties.TitleText = "Backflow Assembly Properties"
        '
        'lblInlet
        '
        Me.lblInlet.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInlet.Location = New System.Drawing.Point(85, 162)
        Me.lblInlet.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblInlet.Name = "lblInlet"
        Me.lblInlet.Size = New System.Drawing.Size(276, 30)
        Me.lblInlet.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(5, 163)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 30)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Inlet:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 41)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 30)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Symbol:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.Location = New System.Drawing.Point(341, 41)
        Me.lblColor.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(81, 28)
        Me.lblColor.TabIndex = 3
        Me.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(276, 46)
        Me.Label16.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 30)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Color:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 639)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(428, 55)
        Me.Panel1.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(218, 17)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(5)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(103, 35)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&OK"
        Me.btnOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(331, 17)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(91, 35)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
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
        Me.SfPanel1.Controls.Add(Me.cmbFilterType)
        Me.SfPanel1.Controls.Add(Me.Label3)
        Me.SfPanel1.Controls.Add(Me.cmbManufacturers)
        Me.SfPanel1.Controls.Add(Me.Label2)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Top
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
        Me.SfPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(5)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 41, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(428, 113)
        Me.SfPanel1.TabIndex = 0
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Manufacturer Selection"
        '
        'cmbFilterType
        '
        Me.cmbFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterType.FormattingEnabled = True
        Me.cmbFilterType.Items.AddRange(New Object() {"Show All Assemblies", "Show Only Checked Assemblies"})
        Me.cmbFilterType.Location = New System.Drawing.Point(134, 40)
        Me.cmbFilterType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFilterType.Name = "cmbFilterType"
        Me.cmbFilterType.Size = New System.Drawing.Size(290, 27)
        Me.cmbFilterType.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(2, 43)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 19)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Filter Type:"
        '
        'cmbManufacturers
        '
        Me.cmbManufacturers.DisplayMember = "Text"
        Me.cmbManufacturers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbManufacturers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbManufacturers.FormattingEnabled = True
        Me.cmbManufacturers.Location = New System.Drawing.Point(137, 76)
        Me.cmbManufacturers.Margin = New System.Windows.Forms.Padding(5)
        Me.cmbManufacturers.Name = "cmbManufacturers"
        Me.cmbManufacturers.Size = New System.Drawing.Size(285, 27)
        Me.cmbManufacturers.TabIndex = 1
        Me.cmbManufacturers.ValueMember = "Value"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(1, 79)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(154, 30)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Manufacturer:"
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'symbolBrowser
        '
        Me.symbolBrowser.BackColor = System.Drawing.Color.SteelBlue
        Me.symbolBrowser.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.symbolBrowser.Location = New System.Drawing.Point(89, 41)
        Me.symbolBrowser.Margin = New System.Windows.Forms.Padding(10)
        Me.symbolBrowser.Name = "symbolBrowser"
        Me.symbolBrowser.Padding = New System.Windows.Forms.Padding(1)
        Me.symbolBrowser.Size = New System.Drawing.Size(163, 113)
        Me.symbolBrowser.Symbol = ""
        Me.symbolBrowser.SymbolPath = ""
        Me.symbolBrowser.TabIndex = 1
        '
        'CsBackflowForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(428, 694)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.sfPanelProperties)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SfPanel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximumSize = New System.Drawing.Size(450, 1492)
        Me.MinimumSize = New System.Drawing.Size(450, 482)
        Me.Name = "CsBackflowForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Backflow Assemblies"
        Me.TopMost = True
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel2.PerformLayout()
        Me.sfPanelProperties.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents lvMain As System.Windows.Forms.ListView
    Friend WithEvents Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents sfPanelProperties As SF_Panel.SFPanel
    Friend WithEvents symbolBrowser As CsSymbolBrowser
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents cmbManufacturers As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblInlet As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents chkShowFlowLoss As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFilterType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
