<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsZoningForm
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
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabAssign = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numZone = New System.Windows.Forms.NumericUpDown()
        Me.btnNextZone = New System.Windows.Forms.Button()
        Me.btnAssign = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.lblSelectionFlow = New System.Windows.Forms.Label()
        Me.lblZoneFlow = New System.Windows.Forms.Label()
        Me.tabZones = New System.Windows.Forms.TabPage()
        Me.lvZones = New System.Windows.Forms.ListView()
        Me.colZone = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colValves = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colHeads = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFlow = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabMain.SuspendLayout()
        Me.tabAssign.SuspendLayout()
        CType(Me.numZone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabZones.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabAssign)
        Me.tabMain.Controls.Add(Me.tabZones)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(280, 230)
        Me.tabMain.TabIndex = 0
        '
        'tabAssign
        '
        Me.tabAssign.Controls.Add(Me.Label1)
        Me.tabAssign.Controls.Add(Me.numZone)
        Me.tabAssign.Controls.Add(Me.btnNextZone)
        Me.tabAssign.Controls.Add(Me.btnAssign)
        Me.tabAssign.Controls.Add(Me.btnRemove)
        Me.tabAssign.Controls.Add(Me.lblSelectionFlow)
        Me.tabAssign.Controls.Add(Me.lblZoneFlow)
        Me.tabAssign.Location = New System.Drawing.Point(4, 22)
        Me.tabAssign.Name = "tabAssign"
        Me.tabAssign.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAssign.Size = New System.Drawing.Size(272, 204)
        Me.tabAssign.TabIndex = 0
        Me.tabAssign.Text = "Assign"
        Me.tabAssign.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Zone:"
        '
        'numZone
        '
        Me.numZone.Location = New System.Drawing.Point(60, 10)
        Me.numZone.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numZone.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numZone.Name = "numZone"
        Me.numZone.Size = New System.Drawing.Size(80, 20)
        Me.numZone.TabIndex = 1
        Me.numZone.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnNextZone
        '
        Me.btnNextZone.Location = New System.Drawing.Point(150, 8)
        Me.btnNextZone.Name = "btnNextZone"
        Me.btnNextZone.Size = New System.Drawing.Size(110, 24)
        Me.btnNextZone.TabIndex = 2
        Me.btnNextZone.Text = "&Next Free Zone"
        Me.btnNextZone.UseVisualStyleBackColor = True
        '
        'btnAssign
        '
        Me.btnAssign.Location = New System.Drawing.Point(8, 44)
        Me.btnAssign.Name = "btnAssign"
        Me.btnAssign.Size = New System.Drawing.Size(252, 28)
        Me.btnAssign.TabIndex = 3
        Me.btnAssign.Text = "&Assign Selection to Zone"
        Me.btnAssign.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(8, 78)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(252, 28)
        Me.btnRemove.TabIndex = 4
        Me.btnRemove.Text = "&Remove Selection from Zone"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'lblSelectionFlow
        '
        Me.lblSelectionFlow.Location = New System.Drawing.Point(8, 120)
        Me.lblSelectionFlow.Name = "lblSelectionFlow"
        Me.lblSelectionFlow.Size = New System.Drawing.Size(252, 30)
        Me.lblSelectionFlow.TabIndex = 5
        '
        'lblZoneFlow
        '
        Me.lblZoneFlow.Location = New System.Drawing.Point(8, 156)
        Me.lblZoneFlow.Name = "lblZoneFlow"
        Me.lblZoneFlow.Size = New System.Drawing.Size(252, 30)
        Me.lblZoneFlow.TabIndex = 6
        '
        'tabZones
        '
        Me.tabZones.Controls.Add(Me.lvZones)
        Me.tabZones.Location = New System.Drawing.Point(4, 22)
        Me.tabZones.Name = "tabZones"
        Me.tabZones.Size = New System.Drawing.Size(272, 204)
        Me.tabZones.TabIndex = 1
        Me.tabZones.Text = "Zones"
        Me.tabZones.UseVisualStyleBackColor = True
        '
        'lvZones
        '
        Me.lvZones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colZone, Me.colValves, Me.colHeads, Me.colFlow})
        Me.lvZones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvZones.FullRowSelect = True
        Me.lvZones.GridLines = True
        Me.lvZones.HideSelection = False
        Me.lvZones.Location = New System.Drawing.Point(0, 0)
        Me.lvZones.MultiSelect = False
        Me.lvZones.Name = "lvZones"
        Me.lvZones.Size = New System.Drawing.Size(272, 204)
        Me.lvZones.TabIndex = 0
        Me.lvZones.UseCompatibleStateImageBehavior = False
        Me.lvZones.View = System.Windows.Forms.View.Details
        '
        'colZone
        '
        Me.colZone.Text = "Zone"
        Me.colZone.Width = 50
        '
        'colValves
        '
        Me.colValves.Text = "Valves"
        Me.colValves.Width = 55
        '
        'colHeads
        '
        Me.colHeads.Text = "Heads"
        Me.colHeads.Width = 55
        '
        'colFlow
        '
        Me.colFlow.Text = "Flow"
        Me.colFlow.Width = 90
        '
        'CsZoningForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(280, 230)
        Me.Controls.Add(Me.tabMain)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "CsZoningForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Zoning"
        Me.TopMost = True
        Me.tabMain.ResumeLayout(False)
        Me.tabAssign.ResumeLayout(False)
        Me.tabAssign.PerformLayout()
        CType(Me.numZone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabZones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabAssign As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numZone As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnNextZone As System.Windows.Forms.Button
    Friend WithEvents btnAssign As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents lblSelectionFlow As System.Windows.Forms.Label
    Friend WithEvents lblZoneFlow As System.Windows.Forms.Label
    Friend WithEvents tabZones As System.Windows.Forms.TabPage
    Friend WithEvents lvZones As System.Windows.Forms.ListView
    Friend WithEvents colZone As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValves As System.Windows.Forms.ColumnHeader
    Friend WithEvents colHeads As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFlow As System.Windows.Forms.ColumnHeader
End Class
