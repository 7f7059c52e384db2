<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsLampForm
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.dgLamps = New System.Windows.Forms.DataGridView()
        Me.LampPartNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Wattage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Voltage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgLamps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'dgLamps
        '
        Me.dgLamps.AllowUserToAddRows = False
        Me.dgLamps.AllowUserToDeleteRows = False
        Me.dgLamps.AllowUserToResizeRows = False
        Me.dgLamps.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLamps.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgLamps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLamps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LampPartNumber, Me.Description, Me.Wattage, Me.Voltage})
        Me.dgLamps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLamps.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgLamps.GridColor = System.Drawing.Color.LightGray
        Me.dgLamps.Location = New System.Drawing.Point(3, 3)
        Me.dgLamps.MultiSelect = False
        Me.dgLamps.Name = "dgLamps"
        Me.dgLamps.RowHeadersVisible = False
        Me.dgLamps.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgLamps.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLamps.Size = New System.Drawing.Size(994, 694)
        Me.dgLamps.TabIndex = 54
        '
        'LampPartNumber
        '
        Me.LampPartNumber.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LampPartNumber.FillWeight = 20.0!
        Me.LampPartNumber.HeaderText = "Part Number"
        Me.LampPartNumber.Name = "LampPartNumber"
        Me.LampPartNumber.ReadOnly = True
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.NullValue = Nothing
        Me.Description.DefaultCellStyle = DataGridViewCellStyle7
        Me.Description.FillWeight = 60.0!
        Me.Description.HeaderText = "Description"
        Me.Description.MaxInputLength = 255
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        '
        'Wattage
        '
        Me.Wattage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.Format = "N0"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.Wattage.DefaultCellStyle = DataGridViewCellStyle8
        Me.Wattage.FillWeight = 10.0!
        Me.Wattage.HeaderText = "Watts"
        Me.Wattage.MaxInputLength = 3
        Me.Wattage.Name = "Wattage"
        Me.Wattage.ReadOnly = True
        '
        'Voltage
        '
        Me.Voltage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Voltage.FillWeight = 10.0!
        Me.Voltage.HeaderText = "Voltage"
        Me.Voltage.Name = "Voltage"
        Me.Voltage.ReadOnly = True
        '
        'CsLampForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(192.0!, 192.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.dgLamps)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(1000, 700)
        Me.MinimumSize = New System.Drawing.Size(800, 700)
        Me.Name = "CsLampForm"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lamps"
        Me.TopMost = True
        CType(Me.dgLamps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents dgLamps As System.Windows.Forms.DataGridView
    Friend WithEvents LampPartNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Wattage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Voltage As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
