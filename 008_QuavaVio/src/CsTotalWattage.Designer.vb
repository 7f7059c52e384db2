<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsTotalWattage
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtTotalWattage = New System.Windows.Forms.TextBox()
        Me.lblTotalWattage = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lvMain = New System.Windows.Forms.ListView()
        Me.ColumnHeaderManufacturer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderCategory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderWattage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtTotalWattage)
        Me.Panel1.Controls.Add(Me.lblTotalWattage)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 390)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(405, 95)
        Me.Panel1.TabIndex = 1
        '
        'txtTotalWattage
        '
        Me.txtTotalWattage.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalWattage.Location = New System.Drawing.Point(320, 4)
        Me.txtTotalWattage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtTotalWattage.Name = "txtTotalWattage"
        Me.txtTotalWattage.ReadOnly = True
        Me.txtTotalWattage.Size = New System.Drawing.Size(82, 22)
        Me.txtTotalWattage.TabIndex = 1
        '
        'lblTotalWattage
        '
        Me.lblTotalWattage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalWattage.Location = New System.Drawing.Point(211, 4)
        Me.lblTotalWattage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTotalWattage.Name = "lblTotalWattage"
        Me.lblTotalWattage.Size = New System.Drawing.Size(101, 25)
        Me.lblTotalWattage.TabIndex = 0
        Me.lblTotalWattage.Text = "Total Wattage:"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(308, 62)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 29)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lvMain
        '
        Me.lvMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderManufacturer, Me.ColumnHeaderCategory, Me.ColumnHeaderWattage})
        Me.lvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMain.GridLines = True
        Me.lvMain.Location = New System.Drawing.Point(0, 0)
        Me.lvMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvMain.Name = "lvMain"
        Me.lvMain.Size = New System.Drawing.Size(405, 390)
        Me.lvMain.TabIndex = 0
        Me.lvMain.UseCompatibleStateImageBehavior = False
        Me.lvMain.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderManufacturer
        '
        Me.ColumnHeaderManufacturer.Text = "Manufacturer"
        Me.ColumnHeaderManufacturer.Width = 132
        '
        'ColumnHeaderCategory
        '
        Me.ColumnHeaderCategory.Text = "Category"
        Me.ColumnHeaderCategory.Width = 120
        '
        'ColumnHeaderWattage
        '
        Me.ColumnHeaderWattage.Text = "Wattage"
        '
        'CsTotalWattage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(405, 485)
        Me.Controls.Add(Me.lvMain)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsTotalWattage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Total Wattage"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lvMain As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderManufacturer As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderWattage As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtTotalWattage As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalWattage As System.Windows.Forms.Label
End Class
