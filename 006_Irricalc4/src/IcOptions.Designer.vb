<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IcOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IcOptions))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.cmbUnits = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbEFlowType = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbDzFlowType = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbIzFlowType = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SfPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Padding = New System.Drawing.Point(15, 3)
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(545, 428)
        Me.tabMain.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SfPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(537, 402)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Units Settings"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SfPanel1
        '
        Me.SfPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.cmbUnits)
        Me.SfPanel1.Controls.Add(Me.Label13)
        Me.SfPanel1.Controls.Add(Me.cmbEFlowType)
        Me.SfPanel1.Controls.Add(Me.Label12)
        Me.SfPanel1.Controls.Add(Me.cmbDzFlowType)
        Me.SfPanel1.Controls.Add(Me.Label11)
        Me.SfPanel1.Controls.Add(Me.cmbIzFlowType)
        Me.SfPanel1.Controls.Add(Me.Label8)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel1.IsFixed = true
        Me.SfPanel1.Location = New System.Drawing.Point(3, 3)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 25, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(531, 396)
        Me.SfPanel1.TabIndex = 0
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Unit Settings"
        '
        'cmbUnits
        '
        Me.cmbUnits.FormattingEnabled = true
        Me.cmbUnits.Items.AddRange(New Object() {"English", "Metric"})
        Me.cmbUnits.Location = New System.Drawing.Point(212, 28)
        Me.cmbUnits.Name = "cmbUnits"
        Me.cmbUnits.Size = New System.Drawing.Size(121, 21)
        Me.cmbUnits.TabIndex = 165
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(5, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(174, 20)
        Me.Label13.TabIndex = 166
        Me.Label13.Text = "Unit of Measurement Type:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbEFlowType
        '
        Me.cmbEFlowType.FormattingEnabled = true
        Me.cmbEFlowType.Items.AddRange(New Object() {"GPM", "GPH", "l/s", "l/m", "l/h", "m^3/h"})
        Me.cmbEFlowType.Location = New System.Drawing.Point(212, 123)
        Me.cmbEFlowType.Name = "cmbEFlowType"
        Me.cmbEFlowType.Size = New System.Drawing.Size(121, 21)
        Me.cmbEFlowType.TabIndex = 163
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(5, 124)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(174, 20)
        Me.Label12.TabIndex = 164
        Me.Label12.Text = "Emitter Flow Format:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbDzFlowType
        '
        Me.cmbDzFlowType.FormattingEnabled = true
        Me.cmbDzFlowType.Items.AddRange(New Object() {"GPM", "GPH", "l/s", "l/m", "l/h", "m^3/h"})
        Me.cmbDzFlowType.Location = New System.Drawing.Point(212, 96)
        Me.cmbDzFlowType.Name = "cmbDzFlowType"
        Me.cmbDzFlowType.Size = New System.Drawing.Size(121, 21)
        Me.cmbDzFlowType.TabIndex = 161
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(5, 97)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(174, 20)
        Me.Label11.TabIndex = 162
        Me.Label11.Text = "Drip Valve Total Flow Format:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbIzFlowType
        '
        Me.cmbIzFlowType.FormattingEnabled = true
        Me.cmbIzFlowType.Items.AddRange(New Object() {"GPM", "GPH", "l/s", "l/m", "l/h", "m^3/h"})
        Me.cmbIzFlowType.Location = New System.Drawing.Point(212, 69)
        Me.cmbIzFlowType.Name = "cmbIzFlowType"
        Me.cmbIzFlowType.Size = New System.Drawing.Size(121, 21)
        Me.cmbIzFlowType.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(5, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(201, 20)
        Me.Label8.TabIndex = 160
        Me.Label8.Text = "Irrigation Valve Total Flow Format:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(463, 397)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = true
        '
        'IcOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 428)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MaximumSize = New System.Drawing.Size(551, 454)
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(551, 454)
        Me.Name = "IcOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Irricalc Options"
        Me.tabMain.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.SfPanel1.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents cmbDzFlowType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbIzFlowType As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbEFlowType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
