<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsEquipmentForm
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
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.cmbCategory = New System.Windows.Forms.ComboBox()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.cmbManufacturers = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.sfPanelProperties = New SF_Panel.SFPanel()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.symbolBrowser = New QuavaVio.CsSymbolBrowser()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.chkShowFlowLoss = New System.Windows.Forms.CheckBox()
        Me.lvMain = New System.Windows.Forms.ListView()
        Me.Description = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.SfPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.sfPanelProperties.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SfPanel1
        '
        Me.SfPanel1.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel1.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel1.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel1.BodyBorderSize = 0.0!
        Me.SfPanel1.Controls.Add(Me.cmbCategory)
        Me.SfPanel1.Controls.Add(Me.lblCategory)
        Me.SfPanel1.Controls.Add(Me.cmbManufacturers)
        Me.SfPanel1.Controls.Add(Me.Label2)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel1.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel1.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel1.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.HeaderBorderSize = 1.0!
        Me.SfPanel1.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel1.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel1.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.Location = New System.Drawing.Point(0, 7)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 41, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(433, 113)
        Me.SfPanel1.TabIndex = 0
        Me.SfPanel1.TitleText = "Manufacturer Selection"
        '
        'cmbManufacturers
        '
        Me.cmbManufacturers.DisplayMember = "Text"
        Me.cmbManufacturers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbManufacturers.Location = New System.Drawing.Point(137, 42)
        Me.cmbManufacturers.Name = "cmbManufacturers"
        Me.cmbManufacturers.Size = New System.Drawing.Size(291, 27)
        Me.cmbManufacturers.TabIndex = 1
        Me.cmbManufacturers.ValueMember = "Value"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 30)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Manufacturer:"
        '
        'cmbCategory
        '
        Me.cmbCategory.DisplayMember = "Text"
        Me.cmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategory.Location = New System.Drawing.Point(137, 78)
        Me.cmbCategory.Name = "cmbCategory"
        Me.cmbCategory.Size = New System.Drawing.Size(291, 27)
        Me.cmbCategory.TabIndex = 3
        Me.cmbCategory.ValueMember = "Value"
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(5, 81)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(130, 30)
        Me.lblCategory.TabIndex = 2
        Me.lblCategory.Text = "Category:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 645)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(433, 55)
        Me.Panel1.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(223, 17)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(103, 35)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(336, 17)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(91, 35)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'sfPanelProperties
        '
        Me.sfPanelProperties.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelProperties.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelProperties.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelProperties.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelProperties.BodyBorderSize = 0.0!
        Me.sfPanelProperties.Controls.Add(Me.lblColor)
        Me.sfPanelProperties.Controls.Add(Me.symbolBrowser)
        Me.sfPanelProperties.Controls.Add(Me.Label4)
        Me.sfPanelProperties.Controls.Add(Me.Label16)
        Me.sfPanelProperties.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sfPanelProperties.Enabled = False
        Me.sfPanelProperties.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelProperties.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelProperties.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelProperties.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelProperties.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelProperties.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelProperties.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelProperties.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelProperties.HeaderBorderSize = 1.0!
        Me.sfPanelProperties.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelProperties.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelProperties.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelProperties.Location = New System.Drawing.Point(0, 480)
        Me.sfPanelProperties.Name = "sfPanelProperties"
        Me.sfPanelProperties.Padding = New System.Windows.Forms.Padding(0, 41, 0, 0)
        Me.sfPanelProperties.Size = New System.Drawing.Size(433, 165)
        Me.sfPanelProperties.TabIndex = 2
        Me.sfPanelProperties.TitleText = "Properties"
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Location = New System.Drawing.Point(343, 38)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(81, 28)
        Me.lblColor.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 30)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Symbol:"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(265, 43)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(75, 30)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Color:"
        '
        'symbolBrowser
        '
        Me.symbolBrowser.BackColor = System.Drawing.Color.SteelBlue
        Me.symbolBrowser.Location = New System.Drawing.Point(88, 38)
        Me.symbolBrowser.Name = "symbolBrowser"
        Me.symbolBrowser.Padding = New System.Windows.Forms.Padding(1)
        Me.symbolBrowser.Size = New System.Drawing.Size(163, 113)
        Me.symbolBrowser.Symbol = ""
        Me.symbolBrowser.SymbolPath = ""
        Me.symbolBrowser.TabIndex = 1
        '
        'SfPanel2
        '
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel2.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel2.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel2.BodyBorderSize = 0.0!
        Me.SfPanel2.Controls.Add(Me.chkShowFlowLoss)
        Me.SfPanel2.Controls.Add(Me.lvMain)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel2.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel2.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel2.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.HeaderBorderSize = 1.0!
        Me.SfPanel2.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel2.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel2.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.Location = New System.Drawing.Point(0, 120)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 41, 0, 5)
        Me.SfPanel2.Size = New System.Drawing.Size(433, 360)
        Me.SfPanel2.TabIndex = 1
        Me.SfPanel2.TitleText = "Selection"
        '
        'chkShowFlowLoss
        '
        Me.chkShowFlowLoss.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowFlowLoss.AutoSize = True
        Me.chkShowFlowLoss.BackColor = System.Drawing.Color.Transparent
        Me.chkShowFlowLoss.ForeColor = System.Drawing.Color.White
        Me.chkShowFlowLoss.Location = New System.Drawing.Point(275, 5)
        Me.chkShowFlowLoss.Name = "chkShowFlowLoss"
        Me.chkShowFlowLoss.Size = New System.Drawing.Size(152, 23)
        Me.chkShowFlowLoss.TabIndex = 1
        Me.chkShowFlowLoss.Text = "Show Flow/Loss"
        Me.chkShowFlowLoss.UseVisualStyleBackColor = False
        '
        'lvMain
        '
        Me.lvMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Description})
        Me.lvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMain.FullRowSelect = True
        Me.lvMain.GridLines = True
        Me.lvMain.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvMain.HideSelection = False
        Me.lvMain.Location = New System.Drawing.Point(0, 41)
        Me.lvMain.MultiSelect = False
        Me.lvMain.Name = "lvMain"
        Me.lvMain.Size = New System.Drawing.Size(433, 314)
        Me.lvMain.TabIndex = 0
        Me.lvMain.UseCompatibleStateImageBehavior = False
        Me.lvMain.View = System.Windows.Forms.View.Details
        '
        'Description
        '
        Me.Description.Text = "Description"
        Me.Description.Width = 275
        '
        'CsEquipmentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(433, 700)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.sfPanelProperties)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SfPanel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(450, 600)
        Me.Name = "CsEquipmentForm"
        Me.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.SfPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.sfPanelProperties.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents cmbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents cmbManufacturers As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents sfPanelProperties As SF_Panel.SFPanel
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents symbolBrowser As QuavaVio.CsSymbolBrowser
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents chkShowFlowLoss As System.Windows.Forms.CheckBox
    Friend WithEvents lvMain As System.Windows.Forms.ListView
    Friend WithEvents Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
End Class
