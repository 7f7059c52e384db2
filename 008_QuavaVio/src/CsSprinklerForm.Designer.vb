<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsSprinklerForm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbManufacturers = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbFilterType = New System.Windows.Forms.ComboBox()
        Me.lvMain = New System.Windows.Forms.ListView()
        Me.colDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.grpProperties = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.symbolBrowser = New QuavaVio.CsSymbolBrowser()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.lvPerformance = New System.Windows.Forms.ListView()
        Me.colPressure = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFlow = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRadius = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbNozzleBody = New System.Windows.Forms.ComboBox()
        Me.chkValveInHead = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbPlacement = New System.Windows.Forms.ComboBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "Manufacturer:"
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 18)
        Me.Label1.TabIndex = 0
        '
        'cmbManufacturers
        '
        Me.cmbManufacturers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbManufacturers.DisplayMember = "Text"
        Me.cmbManufacturers.ValueMember = "Value"
        Me.cmbManufacturers.Location = New System.Drawing.Point(100, 8)
        Me.cmbManufacturers.Name = "cmbManufacturers"
        Me.cmbManufacturers.Size = New System.Drawing.Size(250, 22)
        Me.cmbManufacturers.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Text = "Category:"
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 18)
        Me.Label2.TabIndex = 2
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Location = New System.Drawing.Point(100, 36)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(250, 22)
        Me.cmbType.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Text = "Show:"
        Me.Label3.Location = New System.Drawing.Point(8, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 18)
        Me.Label3.TabIndex = 4
        '
        'cmbFilterType
        '
        Me.cmbFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterType.Items.AddRange(New Object() {"Show All Sprinklers", "Show Only Checked Sprinklers"})
        Me.cmbFilterType.Location = New System.Drawing.Point(100, 64)
        Me.cmbFilterType.Name = "cmbFilterType"
        Me.cmbFilterType.Size = New System.Drawing.Size(250, 22)
        Me.cmbFilterType.TabIndex = 5
        '
        'lvMain
        '
        Me.lvMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDescription})
        Me.lvMain.CheckBoxes = True
        Me.lvMain.FullRowSelect = True
        Me.lvMain.GridLines = True
        Me.lvMain.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvMain.HideSelection = False
        Me.lvMain.MultiSelect = False
        Me.lvMain.View = System.Windows.Forms.View.Details
        Me.lvMain.Location = New System.Drawing.Point(8, 94)
        Me.lvMain.Name = "lvMain"
        Me.lvMain.Size = New System.Drawing.Size(344, 150)
        Me.lvMain.TabIndex = 6
        Me.lvMain.UseCompatibleStateImageBehavior = False
        '
        'colDescription
        '
        Me.colDescription.Text = "Description"
        Me.colDescription.Width = 320
        '
        'grpProperties
        '
        Me.grpProperties.Controls.Add(Me.Label4)
        Me.grpProperties.Controls.Add(Me.symbolBrowser)
        Me.grpProperties.Controls.Add(Me.Label5)
        Me.grpProperties.Controls.Add(Me.lblColor)
        Me.grpProperties.Controls.Add(Me.lvPerformance)
        Me.grpProperties.Controls.Add(Me.Label6)
        Me.grpProperties.Controls.Add(Me.cmbNozzleBody)
        Me.grpProperties.Controls.Add(Me.chkValveInHead)
        Me.grpProperties.Controls.Add(Me.Label7)
        Me.grpProperties.Controls.Add(Me.cmbPlacement)
        Me.grpProperties.Enabled = False
        Me.grpProperties.Text = "Sprinkler Properties"
        Me.grpProperties.Location = New System.Drawing.Point(8, 250)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(344, 320)
        Me.grpProperties.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Text = "Symbol:"
        Me.Label4.Location = New System.Drawing.Point(8, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 18)
        Me.Label4.TabIndex = 8
        '
        'symbolBrowser
        '
        Me.symbolBrowser.Symbol = ""
        Me.symbolBrowser.SymbolPath = ""
        Me.symbolBrowser.Location = New System.Drawing.Point(70, 18)
        Me.symbolBrowser.Name = "symbolBrowser"
        Me.symbolBrowser.Size = New System.Drawing.Size(120, 90)
        Me.symbolBrowser.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Text = "Color:"
        Me.Label5.Location = New System.Drawing.Point(200, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 18)
        Me.Label5.TabIndex = 10
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Location = New System.Drawing.Point(250, 18)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(60, 22)
        Me.lblColor.TabIndex = 11
        '
        'lvPerformance
        '
        Me.lvPerformance.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPressure, Me.colFlow, Me.colRadius})
        Me.lvPerformance.FullRowSelect = True
        Me.lvPerformance.GridLines = True
        Me.lvPerformance.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPerformance.HideSelection = False
        Me.lvPerformance.MultiSelect = False
        Me.lvPerformance.View = System.Windows.Forms.View.Details
        Me.lvPerformance.Location = New System.Drawing.Point(8, 114)
        Me.lvPerformance.Name = "lvPerformance"
        Me.lvPerformance.Size = New System.Drawing.Size(328, 100)
        Me.lvPerformance.TabIndex = 12
        Me.lvPerformance.UseCompatibleStateImageBehavior = False
        '
        'colPressure
        '
        Me.colPressure.Text = "Pressure"
        Me.colPressure.Width = 105
        '
        'colFlow
        '
        Me.colFlow.Text = "Flow"
        Me.colFlow.Width = 105
        '
        'colRadius
        '
        Me.colRadius.Text = "Radius"
        Me.colRadius.Width = 105
        '
        'Label6
        '
        Me.Label6.Text = "Nozzle Body:"
        Me.Label6.Location = New System.Drawing.Point(8, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 18)
        Me.Label6.TabIndex = 13
        '
        'cmbNozzleBody
        '
        Me.cmbNozzleBody.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNozzleBody.DisplayMember = "Text"
        Me.cmbNozzleBody.ValueMember = "Value"
        Me.cmbNozzleBody.Location = New System.Drawing.Point(100, 220)
        Me.cmbNozzleBody.Name = "cmbNozzleBody"
        Me.cmbNozzleBody.Size = New System.Drawing.Size(236, 22)
        Me.cmbNozzleBody.TabIndex = 14
        '
        'chkValveInHead
        '
        Me.chkValveInHead.Text = "Valve in Head"
        Me.chkValveInHead.Location = New System.Drawing.Point(8, 250)
        Me.chkValveInHead.Name = "chkValveInHead"
        Me.chkValveInHead.Size = New System.Drawing.Size(200, 22)
        Me.chkValveInHead.TabIndex = 15
        Me.chkValveInHead.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Text = "Placement:"
        Me.Label7.Location = New System.Drawing.Point(8, 284)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 18)
        Me.Label7.TabIndex = 16
        '
        'cmbPlacement
        '
        Me.cmbPlacement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlacement.Items.AddRange(New Object() {"Single Head", "Row Layout", "Variable Arc"})
        Me.cmbPlacement.Location = New System.Drawing.Point(100, 280)
        Me.cmbPlacement.Name = "cmbPlacement"
        Me.cmbPlacement.Size = New System.Drawing.Size(236, 22)
        Me.cmbPlacement.TabIndex = 17
        '
        'btnOk
        '
        Me.btnOk.Text = "&OK"
        Me.btnOk.Location = New System.Drawing.Point(186, 580)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 28)
        Me.btnOk.TabIndex = 18
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Text = "&Close"
        Me.btnClose.Location = New System.Drawing.Point(272, 580)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 28)
        Me.btnClose.TabIndex = 19
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsSprinklerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(360, 616)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbManufacturers)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbFilterType)
        Me.Controls.Add(Me.lvMain)
        Me.Controls.Add(Me.grpProperties)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "CsSprinklerForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sprinklers"
        Me.TopMost = True
        Me.grpProperties.ResumeLayout(False)
        Me.grpProperties.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbManufacturers As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbFilterType As System.Windows.Forms.ComboBox
    Friend WithEvents lvMain As System.Windows.Forms.ListView
    Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpProperties As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents symbolBrowser As QuavaVio.CsSymbolBrowser
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents lvPerformance As System.Windows.Forms.ListView
    Friend WithEvents colPressure As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFlow As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRadius As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbNozzleBody As System.Windows.Forms.ComboBox
    Friend WithEvents chkValveInHead As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbPlacement As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
