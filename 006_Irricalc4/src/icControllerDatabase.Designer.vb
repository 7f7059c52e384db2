<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IcControllerDatabase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IcControllerDatabase))
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.sfGridProgramStarts = New SFDataGrid.SFDataGrid()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtVariable = New System.Windows.Forms.TextBox()
        Me.txtCalendar3 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCalendar2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCalendar1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkVariable = New System.Windows.Forms.CheckBox()
        Me.chkEvery5thDay = New System.Windows.Forms.CheckBox()
        Me.chkEvery3rdDay = New System.Windows.Forms.CheckBox()
        Me.chkEvery2ndDay = New System.Windows.Forms.CheckBox()
        Me.chkEven = New System.Windows.Forms.CheckBox()
        Me.chkOdd = New System.Windows.Forms.CheckBox()
        Me.chkWateringBudget = New System.Windows.Forms.CheckBox()
        Me.txtNumOfStations = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtBudgetIncrement = New System.Windows.Forms.TextBox()
        Me.txtMaxBudget = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMinBudget = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tvMain = New System.Windows.Forms.TreeView()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.panelData = New System.Windows.Forms.Panel()
        Me.cMenuMain = New System.Windows.Forms.ContextMenu()
        Me.menuAddManufacturer = New System.Windows.Forms.MenuItem()
        Me.menuDeleteManufacturer = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.menuAddItem = New System.Windows.Forms.MenuItem()
        Me.menuDeleteItem = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.menuRename = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.menuCopy = New System.Windows.Forms.MenuItem()
        Me.menuPaste = New System.Windows.Forms.MenuItem()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.SfPanel4.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panelData.SuspendLayout()
        Me.SuspendLayout()
        '
        'SfPanel4
        '
        Me.SfPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.Collapsed = False
        Me.SfPanel4.Controls.Add(Me.sfGridProgramStarts)
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel4.IsFixed = True
        Me.SfPanel4.Location = New System.Drawing.Point(0, 320)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 38, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(566, 428)
        Me.SfPanel4.TabIndex = 32
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel4"
        Me.SfPanel4.TitleText = "Programs:"
        '
        'sfGridProgramStarts
        '
        Me.sfGridProgramStarts.AutoScroll = True
        Me.sfGridProgramStarts.BackColor = System.Drawing.Color.White
        Me.sfGridProgramStarts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfGridProgramStarts.Enabled = False
        Me.sfGridProgramStarts.Location = New System.Drawing.Point(0, 38)
        Me.sfGridProgramStarts.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.sfGridProgramStarts.Name = "sfGridProgramStarts"
        Me.sfGridProgramStarts.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.sfGridProgramStarts.Size = New System.Drawing.Size(566, 390)
        Me.sfGridProgramStarts.TabIndex = 35
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.GroupBox2)
        Me.SfPanel2.Controls.Add(Me.chkWateringBudget)
        Me.SfPanel2.Controls.Add(Me.txtNumOfStations)
        Me.SfPanel2.Controls.Add(Me.Label1)
        Me.SfPanel2.Controls.Add(Me.GroupBox1)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SfPanel2.IsFixed = False
        Me.SfPanel2.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 38, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(566, 320)
        Me.SfPanel2.TabIndex = 16
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Controller Capabilities"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtVariable)
        Me.GroupBox2.Controls.Add(Me.txtCalendar3)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtCalendar2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtCalendar1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.chkVariable)
        Me.GroupBox2.Controls.Add(Me.chkEvery5thDay)
        Me.GroupBox2.Controls.Add(Me.chkEvery3rdDay)
        Me.GroupBox2.Controls.Add(Me.chkEvery2ndDay)
        Me.GroupBox2.Controls.Add(Me.chkEven)
        Me.GroupBox2.Controls.Add(Me.chkOdd)
        Me.GroupBox2.Location = New System.Drawing.Point(204, 49)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(348, 258)
        Me.GroupBox2.TabIndex = 107
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Watering Days"
        '
        'txtVariable
        '
        Me.txtVariable.BackColor = System.Drawing.Color.White
        Me.txtVariable.Location = New System.Drawing.Point(108, 222)
        Me.txtVariable.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtVariable.Name = "txtVariable"
        Me.txtVariable.ReadOnly = True
        Me.txtVariable.Size = New System.Drawing.Size(58, 26)
        Me.txtVariable.TabIndex = 28
        '
        'txtCalendar3
        '
        Me.txtCalendar3.BackColor = System.Drawing.Color.White
        Me.txtCalendar3.Location = New System.Drawing.Point(276, 111)
        Me.txtCalendar3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtCalendar3.Name = "txtCalendar3"
        Me.txtCalendar3.ReadOnly = True
        Me.txtCalendar3.Size = New System.Drawing.Size(58, 26)
        Me.txtCalendar3.TabIndex = 31
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(180, 111)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 31)
        Me.Label7.TabIndex = 109
        Me.Label7.Text = "Calendar 3:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCalendar2
        '
        Me.txtCalendar2.BackColor = System.Drawing.Color.White
        Me.txtCalendar2.Location = New System.Drawing.Point(276, 74)
        Me.txtCalendar2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtCalendar2.Name = "txtCalendar2"
        Me.txtCalendar2.ReadOnly = True
        Me.txtCalendar2.Size = New System.Drawing.Size(58, 26)
        Me.txtCalendar2.TabIndex = 30
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(180, 74)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 31)
        Me.Label6.TabIndex = 107
        Me.Label6.Text = "Calendar 2:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCalendar1
        '
        Me.txtCalendar1.BackColor = System.Drawing.Color.White
        Me.txtCalendar1.Location = New System.Drawing.Point(276, 37)
        Me.txtCalendar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtCalendar1.Name = "txtCalendar1"
        Me.txtCalendar1.ReadOnly = True
        Me.txtCalendar1.Size = New System.Drawing.Size(58, 26)
        Me.txtCalendar1.TabIndex = 29
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(180, 37)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 31)
        Me.Label5.TabIndex = 105
        Me.Label5.Text = "Calendar 1:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkVariable
        '
        Me.chkVariable.Enabled = False
        Me.chkVariable.Location = New System.Drawing.Point(12, 222)
        Me.chkVariable.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkVariable.Name = "chkVariable"
        Me.chkVariable.Size = New System.Drawing.Size(144, 31)
        Me.chkVariable.TabIndex = 27
        Me.chkVariable.Text = "Variable"
        '
        'chkEvery5thDay
        '
        Me.chkEvery5thDay.Enabled = False
        Me.chkEvery5thDay.Location = New System.Drawing.Point(12, 185)
        Me.chkEvery5thDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkEvery5thDay.Name = "chkEvery5thDay"
        Me.chkEvery5thDay.Size = New System.Drawing.Size(156, 31)
        Me.chkEvery5thDay.TabIndex = 26
        Me.chkEvery5thDay.Text = "Every 5th Day"
        '
        'chkEvery3rdDay
        '
        Me.chkEvery3rdDay.Enabled = False
        Me.chkEvery3rdDay.Location = New System.Drawing.Point(12, 148)
        Me.chkEvery3rdDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkEvery3rdDay.Name = "chkEvery3rdDay"
        Me.chkEvery3rdDay.Size = New System.Drawing.Size(156, 31)
        Me.chkEvery3rdDay.TabIndex = 25
        Me.chkEvery3rdDay.Text = "Every 3rd Day"
        '
        'chkEvery2ndDay
        '
        Me.chkEvery2ndDay.Enabled = False
        Me.chkEvery2ndDay.Location = New System.Drawing.Point(12, 111)
        Me.chkEvery2ndDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkEvery2ndDay.Name = "chkEvery2ndDay"
        Me.chkEvery2ndDay.Size = New System.Drawing.Size(156, 31)
        Me.chkEvery2ndDay.TabIndex = 24
        Me.chkEvery2ndDay.Text = "Every 2nd Day"
        '
        'chkEven
        '
        Me.chkEven.Enabled = False
        Me.chkEven.Location = New System.Drawing.Point(12, 74)
        Me.chkEven.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkEven.Name = "chkEven"
        Me.chkEven.Size = New System.Drawing.Size(126, 31)
        Me.chkEven.TabIndex = 23
        Me.chkEven.Text = "Even"
        '
        'chkOdd
        '
        Me.chkOdd.Enabled = False
        Me.chkOdd.Location = New System.Drawing.Point(12, 37)
        Me.chkOdd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkOdd.Name = "chkOdd"
        Me.chkOdd.Size = New System.Drawing.Size(126, 31)
        Me.chkOdd.TabIndex = 22
        Me.chkOdd.Text = "Odd"
        '
        'chkWateringBudget
        '
        Me.chkWateringBudget.Enabled = False
        Me.chkWateringBudget.Location = New System.Drawing.Point(16, 98)
        Me.chkWateringBudget.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkWateringBudget.Name = "chkWateringBudget"
        Me.chkWateringBudget.Size = New System.Drawing.Size(164, 31)
        Me.chkWateringBudget.TabIndex = 18
        Me.chkWateringBudget.Text = "Water Budgeting"
        '
        'txtNumOfStations
        '
        Me.txtNumOfStations.BackColor = System.Drawing.Color.White
        Me.txtNumOfStations.Location = New System.Drawing.Point(120, 49)
        Me.txtNumOfStations.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtNumOfStations.Name = "txtNumOfStations"
        Me.txtNumOfStations.ReadOnly = True
        Me.txtNumOfStations.Size = New System.Drawing.Size(58, 26)
        Me.txtNumOfStations.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 31)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "# of Stations:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtBudgetIncrement)
        Me.GroupBox1.Controls.Add(Me.txtMaxBudget)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtMinBudget)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 105)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(180, 203)
        Me.GroupBox1.TabIndex = 106
        Me.GroupBox1.TabStop = False
        '
        'txtBudgetIncrement
        '
        Me.txtBudgetIncrement.BackColor = System.Drawing.Color.White
        Me.txtBudgetIncrement.Location = New System.Drawing.Point(108, 111)
        Me.txtBudgetIncrement.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtBudgetIncrement.Name = "txtBudgetIncrement"
        Me.txtBudgetIncrement.ReadOnly = True
        Me.txtBudgetIncrement.Size = New System.Drawing.Size(58, 26)
        Me.txtBudgetIncrement.TabIndex = 21
        '
        'txtMaxBudget
        '
        Me.txtMaxBudget.BackColor = System.Drawing.Color.White
        Me.txtMaxBudget.Location = New System.Drawing.Point(108, 74)
        Me.txtMaxBudget.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtMaxBudget.Name = "txtMaxBudget"
        Me.txtMaxBudget.ReadOnly = True
        Me.txtMaxBudget.Size = New System.Drawing.Size(58, 26)
        Me.txtMaxBudget.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 74)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 31)
        Me.Label3.TabIndex = 101
        Me.Label3.Text = "Maximum:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMinBudget
        '
        Me.txtMinBudget.BackColor = System.Drawing.Color.White
        Me.txtMinBudget.Location = New System.Drawing.Point(108, 37)
        Me.txtMinBudget.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtMinBudget.Name = "txtMinBudget"
        Me.txtMinBudget.ReadOnly = True
        Me.txtMinBudget.Size = New System.Drawing.Size(58, 26)
        Me.txtMinBudget.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 37)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 31)
        Me.Label2.TabIndex = 99
        Me.Label2.Text = "Minimum:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 111)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 31)
        Me.Label4.TabIndex = 103
        Me.Label4.Text = "Increment:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tvMain
        '
        Me.tvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMain.FullRowSelect = True
        Me.tvMain.HideSelection = False
        Me.tvMain.LabelEdit = True
        Me.tvMain.Location = New System.Drawing.Point(0, 0)
        Me.tvMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tvMain.Name = "tvMain"
        Me.tvMain.Size = New System.Drawing.Size(274, 748)
        Me.tvMain.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(600, 703)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(112, 37)
        Me.btnSave.TabIndex = 39
        Me.btnSave.Text = "&Ok"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(720, 703)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 37)
        Me.btnClose.TabIndex = 40
        Me.btnClose.Text = "&Close"
        '
        'panelData
        '
        Me.panelData.Controls.Add(Me.SfPanel4)
        Me.panelData.Controls.Add(Me.SfPanel2)
        Me.panelData.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelData.Location = New System.Drawing.Point(274, 0)
        Me.panelData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panelData.Name = "panelData"
        Me.panelData.Size = New System.Drawing.Size(566, 748)
        Me.panelData.TabIndex = 41
        '
        'cMenuMain
        '
        Me.cMenuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAddManufacturer, Me.menuDeleteManufacturer, Me.MenuItem3, Me.menuAddItem, Me.menuDeleteItem, Me.MenuItem6, Me.menuRename, Me.MenuItem8, Me.menuCopy, Me.menuPaste})
        '
        'menuAddManufacturer
        '
        Me.menuAddManufacturer.Index = 0
        Me.menuAddManufacturer.Text = "Add Manufacturer"
        '
        'menuDeleteManufacturer
        '
        Me.menuDeleteManufacturer.Index = 1
        Me.menuDeleteManufacturer.Text = "Delete Manufacturer"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'menuAddItem
        '
        Me.menuAddItem.Index = 3
        Me.menuAddItem.Text = "Add Controller"
        '
        'menuDeleteItem
        '
        Me.menuDeleteItem.Index = 4
        Me.menuDeleteItem.Text = "Delete Controller"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.Text = "-"
        '
        'menuRename
        '
        Me.menuRename.Index = 6
        Me.menuRename.Text = "Rename"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 7
        Me.MenuItem8.Text = "-"
        '
        'menuCopy
        '
        Me.menuCopy.Index = 8
        Me.menuCopy.Text = "Copy"
        '
        'menuPaste
        '
        Me.menuPaste.Index = 9
        Me.menuPaste.Text = "Paste"
        '
        'IcControllerDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(840, 748)
        Me.Controls.Add(Me.tvMain)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.panelData)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "IcControllerDatabase"
        Me.Text = "Controllers"
        Me.TopMost = True
        Me.SfPanel4.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panelData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents sfGridProgramStarts As SFDataGrid.SFDataGrid
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtVariable As System.Windows.Forms.TextBox
    Friend WithEvents txtCalendar3 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCalendar2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCalendar1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkVariable As System.Windows.Forms.CheckBox
    Friend WithEvents chkEvery5thDay As System.Windows.Forms.CheckBox
    Friend WithEvents chkEvery3rdDay As System.Windows.Forms.CheckBox
    Friend WithEvents chkEvery2ndDay As System.Windows.Forms.CheckBox
    Friend WithEvents chkEven As System.Windows.Forms.CheckBox
    Friend WithEvents chkOdd As System.Windows.Forms.CheckBox
    Friend WithEvents chkWateringBudget As System.Windows.Forms.CheckBox
    Friend WithEvents txtNumOfStations As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBudgetIncrement As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxBudget As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMinBudget As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tvMain As System.Windows.Forms.TreeView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents panelData As System.Windows.Forms.Panel
    Friend WithEvents cMenuMain As System.Windows.Forms.ContextMenu
    Friend WithEvents menuAddManufacturer As System.Windows.Forms.MenuItem
    Friend WithEvents menuDeleteManufacturer As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuDeleteItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents menuRename As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents menuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents menuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
End Class
