<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsTiedAssembliesForm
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsTiedAssembliesForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.lvAssignment = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.lvTiedAssemblies = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.lvTiedAssemblySupplies = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnDeleteAss = New System.Windows.Forms.Button()
        Me.btnAddAss = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnDeleteTiedAssembly = New System.Windows.Forms.Button()
        Me.btnRenameTiedAssembly = New System.Windows.Forms.Button()
        Me.btnAddTiedAssembly = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SfPanel5 = New SF_Panel.SFPanel()
        Me.lvSupplies = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.txtPartNumber = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtEquipmentCode = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtLaborRate = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtDiscountRate = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtListPrice = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btnDeleteSupply = New System.Windows.Forms.Button()
        Me.btnRenameSupply = New System.Windows.Forms.Button()
        Me.btnAddSupply = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SfPanel5.SuspendLayout()
        Me.SfPanel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(20, 5)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(710, 498)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SfPanel2)
        Me.TabPage1.Controls.Add(Me.Splitter2)
        Me.TabPage1.Controls.Add(Me.Splitter1)
        Me.TabPage1.Controls.Add(Me.SfPanel1)
        Me.TabPage1.Controls.Add(Me.SfPanel3)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.TabPage1.Size = New System.Drawing.Size(702, 465)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Tied Assemblies"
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
        Me.SfPanel2.BodyBorderSize = 0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.lvAssignment)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Fill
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
        Me.SfPanel2.Location = New System.Drawing.Point(226, 4)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(220, 421)
        Me.SfPanel2.TabIndex = 1
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Supply Assignment"
        '
        'lvAssignment
        '
        Me.lvAssignment.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader2})
        Me.lvAssignment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvAssignment.FullRowSelect = True
        Me.lvAssignment.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvAssignment.HideSelection = False
        Me.lvAssignment.Location = New System.Drawing.Point(0, 34)
        Me.lvAssignment.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvAssignment.MultiSelect = False
        Me.lvAssignment.Name = "lvAssignment"
        Me.lvAssignment.Size = New System.Drawing.Size(220, 387)
        Me.lvAssignment.TabIndex = 0
        Me.lvAssignment.UseCompatibleStateImageBehavior = False
        Me.lvAssignment.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Qty"
        Me.ColumnHeader4.Width = 103
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Supply Description"
        Me.ColumnHeader2.Width = 127
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(446, 4)
        Me.Splitter2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(6, 421)
        Me.Splitter2.TabIndex = 2
        Me.Splitter2.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(220, 4)
        Me.Splitter1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(6, 421)
        Me.Splitter1.TabIndex = 9
        Me.Splitter1.TabStop = False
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
        Me.SfPanel1.BodyBorderSize = 0!
        Me.SfPanel1.BodyBorderTopLeftRadius = 0R
        Me.SfPanel1.BodyBorderTopRightRadius = 0R
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.lvTiedAssemblies)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Left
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
        Me.SfPanel1.Location = New System.Drawing.Point(0, 4)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(220, 421)
        Me.SfPanel1.TabIndex = 0
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Tied Assemblies:"
        '
        'lvTiedAssemblies
        '
        Me.lvTiedAssemblies.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvTiedAssemblies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvTiedAssemblies.FullRowSelect = True
        Me.lvTiedAssemblies.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvTiedAssemblies.HideSelection = False
        Me.lvTiedAssemblies.LabelEdit = True
        Me.lvTiedAssemblies.Location = New System.Drawing.Point(0, 34)
        Me.lvTiedAssemblies.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvTiedAssemblies.MultiSelect = False
        Me.lvTiedAssemblies.Name = "lvTiedAssemblies"
        Me.lvTiedAssemblies.Size = New System.Drawing.Size(220, 387)
        Me.lvTiedAssemblies.TabIndex = 0
        Me.lvTiedAssemblies.UseCompatibleStateImageBehavior = False
        Me.lvTiedAssemblies.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 171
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
        Me.SfPanel3.BodyBorderSize = 0!
        Me.SfPanel3.BodyBorderTopLeftRadius = 0R
        Me.SfPanel3.BodyBorderTopRightRadius = 0R
        Me.SfPanel3.Collapsed = False
        Me.SfPanel3.Controls.Add(Me.lvTiedAssemblySupplies)
        Me.SfPanel3.Controls.Add(Me.Panel3)
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Right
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
        Me.SfPanel3.Location = New System.Drawing.Point(452, 4)
        Me.SfPanel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel3.Size = New System.Drawing.Size(250, 421)
        Me.SfPanel3.TabIndex = 6
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Supplies"
        '
        'lvTiedAssemblySupplies
        '
        Me.lvTiedAssemblySupplies.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lvTiedAssemblySupplies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvTiedAssemblySupplies.FullRowSelect = True
        Me.lvTiedAssemblySupplies.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvTiedAssemblySupplies.HideSelection = False
        Me.lvTiedAssemblySupplies.Location = New System.Drawing.Point(22, 34)
        Me.lvTiedAssemblySupplies.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvTiedAssemblySupplies.MultiSelect = False
        Me.lvTiedAssemblySupplies.Name = "lvTiedAssemblySupplies"
        Me.lvTiedAssemblySupplies.Size = New System.Drawing.Size(228, 387)
        Me.lvTiedAssemblySupplies.TabIndex = 0
        Me.lvTiedAssemblySupplies.UseCompatibleStateImageBehavior = False
        Me.lvTiedAssemblySupplies.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 170
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnDeleteAss)
        Me.Panel3.Controls.Add(Me.btnAddAss)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 34)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(22, 387)
        Me.Panel3.TabIndex = 7
        '
        'btnDeleteAss
        '
        Me.btnDeleteAss.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnDeleteAss.Image = CType(resources.GetObject("btnDeleteAss.Image"), System.Drawing.Image)
        Me.btnDeleteAss.Location = New System.Drawing.Point(0, 277)
        Me.btnDeleteAss.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteAss.Name = "btnDeleteAss"
        Me.btnDeleteAss.Size = New System.Drawing.Size(22, 110)
        Me.btnDeleteAss.TabIndex = 0
        '
        'btnAddAss
        '
        Me.btnAddAss.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnAddAss.Image = CType(resources.GetObject("btnAddAss.Image"), System.Drawing.Image)
        Me.btnAddAss.Location = New System.Drawing.Point(0, 0)
        Me.btnAddAss.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddAss.Name = "btnAddAss"
        Me.btnAddAss.Size = New System.Drawing.Size(22, 110)
        Me.btnAddAss.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 425)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(702, 40)
        Me.Panel1.TabIndex = 10
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnDeleteTiedAssembly)
        Me.Panel4.Controls.Add(Me.btnRenameTiedAssembly)
        Me.Panel4.Controls.Add(Me.btnAddTiedAssembly)
        Me.Panel4.Location = New System.Drawing.Point(0, 1)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(220, 28)
        Me.Panel4.TabIndex = 31
        '
        'btnDeleteTiedAssembly
        '
        Me.btnDeleteTiedAssembly.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteTiedAssembly.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteTiedAssembly.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteTiedAssembly.Image = CType(resources.GetObject("btnDeleteTiedAssembly.Image"), System.Drawing.Image)
        Me.btnDeleteTiedAssembly.Location = New System.Drawing.Point(64, 0)
        Me.btnDeleteTiedAssembly.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteTiedAssembly.Name = "btnDeleteTiedAssembly"
        Me.btnDeleteTiedAssembly.Size = New System.Drawing.Size(62, 28)
        Me.btnDeleteTiedAssembly.TabIndex = 1
        Me.btnDeleteTiedAssembly.Text = "Del"
        Me.btnDeleteTiedAssembly.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDeleteTiedAssembly.UseVisualStyleBackColor = False
        '
        'btnRenameTiedAssembly
        '
        Me.btnRenameTiedAssembly.BackColor = System.Drawing.Color.Transparent
        Me.btnRenameTiedAssembly.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameTiedAssembly.ForeColor = System.Drawing.Color.Black
        Me.btnRenameTiedAssembly.Image = CType(resources.GetObject("btnRenameTiedAssembly.Image"), System.Drawing.Image)
        Me.btnRenameTiedAssembly.Location = New System.Drawing.Point(128, 0)
        Me.btnRenameTiedAssembly.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRenameTiedAssembly.Name = "btnRenameTiedAssembly"
        Me.btnRenameTiedAssembly.Size = New System.Drawing.Size(85, 28)
        Me.btnRenameTiedAssembly.TabIndex = 2
        Me.btnRenameTiedAssembly.Text = "Rename"
        Me.btnRenameTiedAssembly.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRenameTiedAssembly.UseVisualStyleBackColor = False
        '
        'btnAddTiedAssembly
        '
        Me.btnAddTiedAssembly.BackColor = System.Drawing.Color.Transparent
        Me.btnAddTiedAssembly.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTiedAssembly.ForeColor = System.Drawing.Color.Black
        Me.btnAddTiedAssembly.Image = CType(resources.GetObject("btnAddTiedAssembly.Image"), System.Drawing.Image)
        Me.btnAddTiedAssembly.Location = New System.Drawing.Point(0, 0)
        Me.btnAddTiedAssembly.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddTiedAssembly.Name = "btnAddTiedAssembly"
        Me.btnAddTiedAssembly.Size = New System.Drawing.Size(62, 28)
        Me.btnAddTiedAssembly.TabIndex = 0
        Me.btnAddTiedAssembly.Text = "Add"
        Me.btnAddTiedAssembly.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddTiedAssembly.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SfPanel5)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.SfPanel4)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.TabPage2.Size = New System.Drawing.Size(702, 465)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Supplies"
        '
        'SfPanel5
        '
        Me.SfPanel5.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel5.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel5.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel5.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
        Me.SfPanel5.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(0, 255, 255, 255)
        Me.SfPanel5.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel5.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel5.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.BodyBorderSize = 0!
        Me.SfPanel5.BodyBorderTopLeftRadius = 0R
        Me.SfPanel5.BodyBorderTopRightRadius = 0R
        Me.SfPanel5.Collapsed = False
        Me.SfPanel5.Controls.Add(Me.lvSupplies)
        Me.SfPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel5.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel5.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(60, 120, 170)
        Me.SfPanel5.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(90, 150, 200)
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
        Me.SfPanel5.Location = New System.Drawing.Point(0, 4)
        Me.SfPanel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel5.Name = "SfPanel5"
        Me.SfPanel5.Padding = New System.Windows.Forms.Padding(0, 31, 0, 0)
        Me.SfPanel5.Size = New System.Drawing.Size(248, 411)
        Me.SfPanel5.TabIndex = 0
        Me.SfPanel5.Tag = Nothing
        Me.SfPanel5.Text = "SfPanel5"
        Me.SfPanel5.TitleText = "Supplies"
        '
        'lvSupplies
        '
        Me.lvSupplies.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.lvSupplies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSupplies.FullRowSelect = True
        Me.lvSupplies.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSupplies.HideSelection = False
        Me.lvSupplies.LabelEdit = True
        Me.lvSupplies.Location = New System.Drawing.Point(0, 31)
        Me.lvSupplies.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvSupplies.MultiSelect = False
        Me.lvSupplies.Name = "lvSupplies"
        Me.lvSupplies.Size = New System.Drawing.Size(248, 380)
        Me.lvSupplies.TabIndex = 0
        Me.lvSupplies.UseCompatibleStateImageBehavior = False
        Me.lvSupplies.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Width = 176
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label1.Location = New System.Drawing.Point(248, 4)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(4, 411)
        Me.Label1.TabIndex = 1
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
        Me.SfPanel4.BodyBorderSize = 0!
        Me.SfPanel4.BodyBorderTopLeftRadius = 0R
        Me.SfPanel4.BodyBorderTopRightRadius = 0R
        Me.SfPanel4.Collapsed = False
        Me.SfPanel4.Controls.Add(Me.txtPartNumber)
        Me.SfPanel4.Controls.Add(Me.Label64)
        Me.SfPanel4.Controls.Add(Me.txtEquipmentCode)
        Me.SfPanel4.Controls.Add(Me.Label63)
        Me.SfPanel4.Controls.Add(Me.txtLaborRate)
        Me.SfPanel4.Controls.Add(Me.Label62)
        Me.SfPanel4.Controls.Add(Me.txtDiscountRate)
        Me.SfPanel4.Controls.Add(Me.Label61)
        Me.SfPanel4.Controls.Add(Me.txtListPrice)
        Me.SfPanel4.Controls.Add(Me.Label60)
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Right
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
        Me.SfPanel4.Location = New System.Drawing.Point(252, 4)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 31, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(450, 411)
        Me.SfPanel4.TabIndex = 13
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel4"
        Me.SfPanel4.TitleText = "Cost/Supplier Data:"
        '
        'txtPartNumber
        '
        Me.txtPartNumber.Location = New System.Drawing.Point(120, 100)
        Me.txtPartNumber.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtPartNumber.Name = "txtPartNumber"
        Me.txtPartNumber.Size = New System.Drawing.Size(319, 22)
        Me.txtPartNumber.TabIndex = 9
        '
        'Label64
        '
        Me.Label64.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.Location = New System.Drawing.Point(10, 102)
        Me.Label64.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(100, 25)
        Me.Label64.TabIndex = 8
        Me.Label64.Text = "Part Number:"
        '
        'txtEquipmentCode
        '
        Me.txtEquipmentCode.Location = New System.Drawing.Point(350, 70)
        Me.txtEquipmentCode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEquipmentCode.Name = "txtEquipmentCode"
        Me.txtEquipmentCode.Size = New System.Drawing.Size(89, 22)
        Me.txtEquipmentCode.TabIndex = 7
        Me.txtEquipmentCode.Visible = False
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(230, 72)
        Me.Label63.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(120, 25)
        Me.Label63.TabIndex = 6
        Me.Label63.Text = "Equipment Code:"
        Me.Label63.Visible = False
        '
        'txtLaborRate
        '
        Me.txtLaborRate.Location = New System.Drawing.Point(120, 70)
        Me.txtLaborRate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLaborRate.Name = "txtLaborRate"
        Me.txtLaborRate.Size = New System.Drawing.Size(89, 22)
        Me.txtLaborRate.TabIndex = 5
        '
        'Label62
        '
        Me.Label62.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(10, 72)
        Me.Label62.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(100, 25)
        Me.Label62.TabIndex = 4
        Me.Label62.Text = "Labor Rate:"
        '
        'txtDiscountRate
        '
        Me.txtDiscountRate.Location = New System.Drawing.Point(350, 40)
        Me.txtDiscountRate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDiscountRate.Name = "txtDiscountRate"
        Me.txtDiscountRate.Size = New System.Drawing.Size(89, 22)
        Me.txtDiscountRate.TabIndex = 3
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(230, 42)
        Me.Label61.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(100, 25)
        Me.Label61.TabIndex = 2
        Me.Label61.Text = "Discount Rate:"
        '
        'txtListPrice
        '
        Me.txtListPrice.Location = New System.Drawing.Point(120, 40)
        Me.txtListPrice.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtListPrice.Name = "txtListPrice"
        Me.txtListPrice.Size = New System.Drawing.Size(89, 22)
        Me.txtListPrice.TabIndex = 1
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(10, 42)
        Me.Label60.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(100, 25)
        Me.Label60.TabIndex = 0
        Me.Label60.Text = "List Price:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 415)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(702, 50)
        Me.Panel2.TabIndex = 20
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.btnDeleteSupply)
        Me.Panel5.Controls.Add(Me.btnRenameSupply)
        Me.Panel5.Controls.Add(Me.btnAddSupply)
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(220, 28)
        Me.Panel5.TabIndex = 32
        '
        'btnDeleteSupply
        '
        Me.btnDeleteSupply.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteSupply.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteSupply.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteSupply.Image = CType(resources.GetObject("btnDeleteSupply.Image"), System.Drawing.Image)
        Me.btnDeleteSupply.Location = New System.Drawing.Point(64, 0)
        Me.btnDeleteSupply.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteSupply.Name = "btnDeleteSupply"
        Me.btnDeleteSupply.Size = New System.Drawing.Size(62, 28)
        Me.btnDeleteSupply.TabIndex = 1
        Me.btnDeleteSupply.Text = "Del"
        Me.btnDeleteSupply.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDeleteSupply.UseVisualStyleBackColor = False
        '
        'btnRenameSupply
        '
        Me.btnRenameSupply.BackColor = System.Drawing.Color.Transparent
        Me.btnRenameSupply.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameSupply.ForeColor = System.Drawing.Color.Black
        Me.btnRenameSupply.Image = CType(resources.GetObject("btnRenameSupply.Image"), System.Drawing.Image)
        Me.btnRenameSupply.Location = New System.Drawing.Point(128, 0)
        Me.btnRenameSupply.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRenameSupply.Name = "btnRenameSupply"
        Me.btnRenameSupply.Size = New System.Drawing.Size(85, 28)
        Me.btnRenameSupply.TabIndex = 2
        Me.btnRenameSupply.Text = "Rename"
        Me.btnRenameSupply.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRenameSupply.UseVisualStyleBackColor = False
        '
        'btnAddSupply
        '
        Me.btnAddSupply.BackColor = System.Drawing.Color.Transparent
        Me.btnAddSupply.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddSupply.ForeColor = System.Drawing.Color.Black
        Me.btnAddSupply.Image = CType(resources.GetObject("btnAddSupply.Image"), System.Drawing.Image)
        Me.btnAddSupply.Location = New System.Drawing.Point(0, 0)
        Me.btnAddSupply.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddSupply.Name = "btnAddSupply"
        Me.btnAddSupply.Size = New System.Drawing.Size(62, 28)
        Me.btnAddSupply.TabIndex = 0
        Me.btnAddSupply.Text = "Add"
        Me.btnAddSupply.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddSupply.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(609, 461)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 29)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "&Close"
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'CsTiedAssembliesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(710, 498)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsTiedAssembliesForm"
        Me.ShowInTaskbar = False
        Me.Text = "Tied Assemblies / Supplies Database"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SfPanel5.ResumeLayout(False)
        Me.SfPanel4.ResumeLayout(False)
        Me.SfPanel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lvSupplies As System.Windows.Forms.ListView
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents lvTiedAssemblies As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvAssignment As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvTiedAssemblySupplies As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents txtEquipmentCode As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents txtLaborRate As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents txtDiscountRate As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents txtListPrice As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteAss As System.Windows.Forms.Button
    Friend WithEvents btnAddAss As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents SfPanel5 As SF_Panel.SFPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents btnDeleteTiedAssembly As Button
    Friend WithEvents btnRenameTiedAssembly As Button
    Friend WithEvents btnAddTiedAssembly As Button
    Friend WithEvents Panel5 As Panel
    Friend WithEvents btnDeleteSupply As Button
    Friend WithEvents btnRenameSupply As Button
    Friend WithEvents btnAddSupply As Button
End Class
