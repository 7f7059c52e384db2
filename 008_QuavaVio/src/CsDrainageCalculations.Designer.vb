<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsDrainageCalculations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsDrainageCalculations))
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.lvArea = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.cmbAddMode = New System.Windows.Forms.ComboBox()
        Me.btnDeleteArea = New System.Windows.Forms.Button()
        Me.btnAddArea = New System.Windows.Forms.Button()
        Me.btnRenameArea = New System.Windows.Forms.Button()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.btnBreakAreas = New System.Windows.Forms.Button()
        Me.btnCombineAreas = New System.Windows.Forms.Button()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.sfPanelAreaProperties = New SF_Panel.SFPanel()
        Me.lblGrateArea = New System.Windows.Forms.Label()
        Me.lblPipeSize = New System.Windows.Forms.Label()
        Me.lblRunoff = New System.Windows.Forms.Label()
        Me.lblArea = New System.Windows.Forms.Label()
        Me.txtRainfallIntensity = New System.Windows.Forms.TextBox()
        Me.cmbRunoff = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblRainfallIntensity = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnEnlargeMap = New System.Windows.Forms.Button()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.picRainfallMap = New System.Windows.Forms.PictureBox()
        Me.cmbMapType = New System.Windows.Forms.ComboBox()
        Me.btnLanguageSettings = New System.Windows.Forms.Button()
        Me.SfPanel2.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.sfPanelAreaProperties.SuspendLayout()
        Me.SfPanel4.SuspendLayout()
        CType(Me.picRainfallMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnInsert
        '
        Me.btnInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsert.Location = New System.Drawing.Point(430, 605)
        Me.btnInsert.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(188, 31)
        Me.btnInsert.TabIndex = 5
        Me.btnInsert.Text = "&Insert Data On Drawing"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(625, 605)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 31)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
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
        Me.SfPanel2.Controls.Add(Me.lvArea)
        Me.SfPanel2.Controls.Add(Me.SfPanel1)
        Me.SfPanel2.Controls.Add(Me.SfPanel3)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Left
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
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(312, 641)
        Me.SfPanel2.TabIndex = 0
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Areas"
        '
        'lvArea
        '
        Me.lvArea.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvArea.FullRowSelect = True
        Me.lvArea.GridLines = True
        Me.lvArea.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvArea.HideSelection = False
        Me.lvArea.LabelEdit = True
        Me.lvArea.Location = New System.Drawing.Point(0, 34)
        Me.lvArea.Margin = New System.Windows.Forms.Padding(4)
        Me.lvArea.MultiSelect = False
        Me.lvArea.Name = "lvArea"
        Me.lvArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvArea.Size = New System.Drawing.Size(312, 486)
        Me.lvArea.TabIndex = 0
        Me.lvArea.UseCompatibleStateImageBehavior = False
        Me.lvArea.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Description"
        Me.ColumnHeader2.Width = 230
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
        Me.SfPanel1.Controls.Add(Me.cmbAddMode)
        Me.SfPanel1.Controls.Add(Me.btnDeleteArea)
        Me.SfPanel1.Controls.Add(Me.btnAddArea)
        Me.SfPanel1.Controls.Add(Me.btnRenameArea)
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
        Me.SfPanel1.Location = New System.Drawing.Point(0, 520)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(312, 60)
        Me.SfPanel1.TabIndex = 1
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Add/Delete/Rename Selected Area"
        '
        'cmbAddMode
        '
        Me.cmbAddMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAddMode.FormattingEnabled = True
        Me.cmbAddMode.Items.AddRange(New Object() {"Draw Manual", "From Selection", "From Point"})
        Me.cmbAddMode.Location = New System.Drawing.Point(3, 32)
        Me.cmbAddMode.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbAddMode.Name = "cmbAddMode"
        Me.cmbAddMode.Size = New System.Drawing.Size(136, 24)
        Me.cmbAddMode.TabIndex = 0
        '
        'btnDeleteArea
        '
        Me.btnDeleteArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteArea.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteArea.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteArea.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteArea.Image = CType(resources.GetObject("btnDeleteArea.Image"), System.Drawing.Image)
        Me.btnDeleteArea.Location = New System.Drawing.Point(166, 31)
        Me.btnDeleteArea.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDeleteArea.Name = "btnDeleteArea"
        Me.btnDeleteArea.Size = New System.Drawing.Size(62, 28)
        Me.btnDeleteArea.TabIndex = 2
        Me.btnDeleteArea.Text = "Del"
        Me.btnDeleteArea.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDeleteArea.UseVisualStyleBackColor = False
        '
        'btnAddArea
        '
        Me.btnAddArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddArea.BackColor = System.Drawing.Color.Transparent
        Me.btnAddArea.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddArea.ForeColor = System.Drawing.Color.Black
        Me.btnAddArea.Image = CType(resources.GetObject("btnAddArea.Image"), System.Drawing.Image)
        Me.btnAddArea.Location = New System.Drawing.Point(140, 31)
        Me.btnAddArea.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAddArea.Name = "btnAddArea"
        Me.btnAddArea.Size = New System.Drawing.Size(28, 28)
        Me.btnAddArea.TabIndex = 1
        Me.btnAddArea.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddArea.UseVisualStyleBackColor = False
        '
        'btnRenameArea
        '
        Me.btnRenameArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRenameArea.BackColor = System.Drawing.Color.Transparent
        Me.btnRenameArea.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameArea.ForeColor = System.Drawing.Color.Black
        Me.btnRenameArea.Image = CType(resources.GetObject("btnRenameArea.Image"), System.Drawing.Image)
        Me.btnRenameArea.Location = New System.Drawing.Point(228, 31)
        Me.btnRenameArea.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRenameArea.Name = "btnRenameArea"
        Me.btnRenameArea.Size = New System.Drawing.Size(86, 28)
        Me.btnRenameArea.TabIndex = 3
        Me.btnRenameArea.Text = "Rename"
        Me.btnRenameArea.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRenameArea.UseVisualStyleBackColor = False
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
        Me.SfPanel3.Controls.Add(Me.btnBreakAreas)
        Me.SfPanel3.Controls.Add(Me.btnCombineAreas)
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
        Me.SfPanel3.Location = New System.Drawing.Point(0, 580)
        Me.SfPanel3.Margin = New System.Windows.Forms.Padding(4)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel3.Size = New System.Drawing.Size(312, 61)
        Me.SfPanel3.TabIndex = 2
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Combine/Break Areas"
        '
        'btnBreakAreas
        '
        Me.btnBreakAreas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBreakAreas.BackColor = System.Drawing.Color.Transparent
        Me.btnBreakAreas.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBreakAreas.ForeColor = System.Drawing.Color.Black
        Me.btnBreakAreas.Image = CType(resources.GetObject("btnBreakAreas.Image"), System.Drawing.Image)
        Me.btnBreakAreas.Location = New System.Drawing.Point(156, 31)
        Me.btnBreakAreas.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBreakAreas.Name = "btnBreakAreas"
        Me.btnBreakAreas.Size = New System.Drawing.Size(156, 30)
        Me.btnBreakAreas.TabIndex = 1
        Me.btnBreakAreas.Text = "Break Areas"
        Me.btnBreakAreas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBreakAreas.UseVisualStyleBackColor = False
        '
        'btnCombineAreas
        '
        Me.btnCombineAreas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCombineAreas.BackColor = System.Drawing.Color.Transparent
        Me.btnCombineAreas.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCombineAreas.ForeColor = System.Drawing.Color.Black
        Me.btnCombineAreas.Image = CType(resources.GetObject("btnCombineAreas.Image"), System.Drawing.Image)
        Me.btnCombineAreas.Location = New System.Drawing.Point(0, 31)
        Me.btnCombineAreas.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCombineAreas.Name = "btnCombineAreas"
        Me.btnCombineAreas.Size = New System.Drawing.Size(156, 30)
        Me.btnCombineAreas.TabIndex = 0
        Me.btnCombineAreas.Text = "Combine Areas"
        Me.btnCombineAreas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCombineAreas.UseVisualStyleBackColor = False
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(312, 0)
        Me.Splitter2.Margin = New System.Windows.Forms.Padding(4)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(6, 641)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'sfPanelAreaProperties
        '
        Me.sfPanelAreaProperties.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelAreaProperties.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.sfPanelAreaProperties.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelAreaProperties.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelAreaProperties.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sfPanelAreaProperties.BodyBorderBottomLeftRadius = 16.0R
        Me.sfPanelAreaProperties.BodyBorderBottomRightRadius = 16.0R
        Me.sfPanelAreaProperties.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelAreaProperties.BodyBorderSize = 0.0!
        Me.sfPanelAreaProperties.BodyBorderTopLeftRadius = 0.0R
        Me.sfPanelAreaProperties.BodyBorderTopRightRadius = 0.0R
        Me.sfPanelAreaProperties.Collapsed = False
        Me.sfPanelAreaProperties.Controls.Add(Me.lblGrateArea)
        Me.sfPanelAreaProperties.Controls.Add(Me.lblPipeSize)
        Me.sfPanelAreaProperties.Controls.Add(Me.lblRunoff)
        Me.sfPanelAreaProperties.Controls.Add(Me.lblArea)
        Me.sfPanelAreaProperties.Controls.Add(Me.txtRainfallIntensity)
        Me.sfPanelAreaProperties.Controls.Add(Me.cmbRunoff)
        Me.sfPanelAreaProperties.Controls.Add(Me.Label6)
        Me.sfPanelAreaProperties.Controls.Add(Me.Label5)
        Me.sfPanelAreaProperties.Controls.Add(Me.Label4)
        Me.sfPanelAreaProperties.Controls.Add(Me.Label3)
        Me.sfPanelAreaProperties.Controls.Add(Me.lblRainfallIntensity)
        Me.sfPanelAreaProperties.Controls.Add(Me.Label8)
        Me.sfPanelAreaProperties.Controls.Add(Me.Label2)
        Me.sfPanelAreaProperties.Dock = System.Windows.Forms.DockStyle.Top
        Me.sfPanelAreaProperties.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.sfPanelAreaProperties.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.sfPanelAreaProperties.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.sfPanelAreaProperties.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.sfPanelAreaProperties.HeaderBorderBottomLeftRadius = 3.0R
        Me.sfPanelAreaProperties.HeaderBorderBottomRightRadius = 3.0R
        Me.sfPanelAreaProperties.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.sfPanelAreaProperties.HeaderBorderSize = 1.0!
        Me.sfPanelAreaProperties.HeaderBorderTopLeftRadius = 16.0R
        Me.sfPanelAreaProperties.HeaderBorderTopRightRadius = 16.0R
        Me.sfPanelAreaProperties.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sfPanelAreaProperties.HeaderFontColor = System.Drawing.Color.White
        Me.sfPanelAreaProperties.HeaderFontShadow = False
        Me.sfPanelAreaProperties.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.sfPanelAreaProperties.IsFixed = True
        Me.sfPanelAreaProperties.Location = New System.Drawing.Point(318, 0)
        Me.sfPanelAreaProperties.Margin = New System.Windows.Forms.Padding(4)
        Me.sfPanelAreaProperties.Name = "sfPanelAreaProperties"
        Me.sfPanelAreaProperties.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.sfPanelAreaProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sfPanelAreaProperties.Size = New System.Drawing.Size(411, 231)
        Me.sfPanelAreaProperties.TabIndex = 2
        Me.sfPanelAreaProperties.Tag = Nothing
        Me.sfPanelAreaProperties.Text = "SfPanel1"
        Me.sfPanelAreaProperties.TitleText = "Area Properties"
        '
        'lblGrateArea
        '
        Me.lblGrateArea.Location = New System.Drawing.Point(220, 190)
        Me.lblGrateArea.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGrateArea.Name = "lblGrateArea"
        Me.lblGrateArea.Size = New System.Drawing.Size(182, 25)
        Me.lblGrateArea.TabIndex = 12
        '
        'lblPipeSize
        '
        Me.lblPipeSize.Location = New System.Drawing.Point(220, 159)
        Me.lblPipeSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPipeSize.Name = "lblPipeSize"
        Me.lblPipeSize.Size = New System.Drawing.Size(182, 25)
        Me.lblPipeSize.TabIndex = 10
        '
        'lblRunoff
        '
        Me.lblRunoff.Location = New System.Drawing.Point(220, 128)
        Me.lblRunoff.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRunoff.Name = "lblRunoff"
        Me.lblRunoff.Size = New System.Drawing.Size(182, 25)
        Me.lblRunoff.TabIndex = 8
        '
        'lblArea
        '
        Me.lblArea.Location = New System.Drawing.Point(220, 38)
        Me.lblArea.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(182, 25)
        Me.lblArea.TabIndex = 1
        '
        'txtRainfallIntensity
        '
        Me.txtRainfallIntensity.Location = New System.Drawing.Point(220, 98)
        Me.txtRainfallIntensity.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRainfallIntensity.Name = "txtRainfallIntensity"
        Me.txtRainfallIntensity.Size = New System.Drawing.Size(49, 22)
        Me.txtRainfallIntensity.TabIndex = 5
        '
        'cmbRunoff
        '
        Me.cmbRunoff.DropDownHeight = 150
        Me.cmbRunoff.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRunoff.FormattingEnabled = True
        Me.cmbRunoff.IntegralHeight = False
        Me.cmbRunoff.Items.AddRange(New Object() {"1.00     Concrete, Asphalt, Roof", "0.75     Clay - Bare", "0.60     Clay - Light Vegetation", "0.50     Clay - Dense Vegetation", "0.70     Gravel - Compact", "0.65     Gravel - Bare", "0.50     Gravel - Light Vegetation", "0.40     Gravel - Dense Vegetation", "0.60     Loam - Bare", "0.45     Loam - Light Vegetation", "0.35     Loam - Dense Vegetation", "0.50     Sand - Bare", "0.40     Sand - Light Vegetation", "0.30     Sand - Dense Vegetation", "0.35     Grass Area"})
        Me.cmbRunoff.Location = New System.Drawing.Point(220, 68)
        Me.cmbRunoff.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbRunoff.Name = "cmbRunoff"
        Me.cmbRunoff.Size = New System.Drawing.Size(182, 24)
        Me.cmbRunoff.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 159)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(211, 25)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Minimum Pipe Inside Diameter:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 128)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(134, 25)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Estimated Runoff:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 99)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(196, 25)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Rainfall Intensity:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 68)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(196, 25)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Coefficient of Runoff:"
        '
        'lblRainfallIntensity
        '
        Me.lblRainfallIntensity.Location = New System.Drawing.Point(278, 102)
        Me.lblRainfallIntensity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRainfallIntensity.Name = "lblRainfallIntensity"
        Me.lblRainfallIntensity.Size = New System.Drawing.Size(125, 25)
        Me.lblRainfallIntensity.TabIndex = 6
        Me.lblRainfallIntensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 190)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(211, 25)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Grate Open Surface Area:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 38)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(134, 25)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Area:"
        '
        'btnEnlargeMap
        '
        Me.btnEnlargeMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnlargeMap.Location = New System.Drawing.Point(294, 33)
        Me.btnEnlargeMap.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEnlargeMap.Name = "btnEnlargeMap"
        Me.btnEnlargeMap.Size = New System.Drawing.Size(109, 22)
        Me.btnEnlargeMap.TabIndex = 1
        Me.btnEnlargeMap.Text = "Enlarge Map"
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
        Me.SfPanel4.Controls.Add(Me.btnEnlargeMap)
        Me.SfPanel4.Controls.Add(Me.picRainfallMap)
        Me.SfPanel4.Controls.Add(Me.cmbMapType)
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Top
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
        Me.SfPanel4.Location = New System.Drawing.Point(318, 231)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(411, 372)
        Me.SfPanel4.TabIndex = 3
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel1"
        Me.SfPanel4.TitleText = "100 Year Rainfall Maps (Click Map to Enlarge)"
        '
        'picRainfallMap
        '
        Me.picRainfallMap.BackColor = System.Drawing.Color.White
        Me.picRainfallMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picRainfallMap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picRainfallMap.Location = New System.Drawing.Point(4, 61)
        Me.picRainfallMap.Margin = New System.Windows.Forms.Padding(4)
        Me.picRainfallMap.Name = "picRainfallMap"
        Me.picRainfallMap.Size = New System.Drawing.Size(400, 306)
        Me.picRainfallMap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picRainfallMap.TabIndex = 1
        Me.picRainfallMap.TabStop = False
        '
        'cmbMapType
        '
        Me.cmbMapType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMapType.FormattingEnabled = True
        Me.cmbMapType.Items.AddRange(New Object() {"US 100 Year Rainfall Map (in/hr)"})
        Me.cmbMapType.Location = New System.Drawing.Point(4, 34)
        Me.cmbMapType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbMapType.Name = "cmbMapType"
        Me.cmbMapType.Size = New System.Drawing.Size(279, 24)
        Me.cmbMapType.TabIndex = 0
        '
        'btnLanguageSettings
        '
        Me.btnLanguageSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLanguageSettings.Image = My.Resources.IXRORIO_Main.language
        Me.btnLanguageSettings.Location = New System.Drawing.Point(341, 606)
        Me.btnLanguageSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.btnLanguageSettings.Name = "btnLanguageSettings"
        Me.btnLanguageSettings.Size = New System.Drawing.Size(81, 30)
        Me.btnLanguageSettings.TabIndex = 4
        '
        'CsDrainageCalculations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(729, 641)
        Me.Controls.Add(Me.SfPanel4)
        Me.Controls.Add(Me.sfPanelAreaProperties)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.btnLanguageSettings)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.SfPanel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximumSize = New System.Drawing.Size(747, 973)
        Me.MinimumSize = New System.Drawing.Size(747, 660)
        Me.Name = "CsDrainageCalculations"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Runoff Calculations"
        Me.TopMost = True
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.sfPanelAreaProperties.ResumeLayout(False)
        Me.sfPanelAreaProperties.PerformLayout()
        Me.SfPanel4.ResumeLayout(False)
        CType(Me.picRainfallMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnLanguageSettings As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents lvArea As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmbAddMode As System.Windows.Forms.ComboBox
    Friend WithEvents btnDeleteArea As System.Windows.Forms.Button
    Friend WithEvents btnRenameArea As System.Windows.Forms.Button
    Friend WithEvents btnAddArea As System.Windows.Forms.Button
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents sfPanelAreaProperties As SF_Panel.SFPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents cmbRunoff As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblRunoff As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRainfallIntensity As System.Windows.Forms.TextBox
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents btnCombineAreas As System.Windows.Forms.Button
    Friend WithEvents btnBreakAreas As System.Windows.Forms.Button
    Friend WithEvents btnEnlargeMap As System.Windows.Forms.Button
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents cmbMapType As System.Windows.Forms.ComboBox
    Friend WithEvents picRainfallMap As System.Windows.Forms.PictureBox
    Friend WithEvents lblGrateArea As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblPipeSize As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRainfallIntensity As System.Windows.Forms.Label
End Class
