<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class IcPlantFactor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IcPlantFactor))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmbPresetPlantFactors = New System.Windows.Forms.ComboBox()
        Me.txtPlantFactor = New System.Windows.Forms.TextBox()
        Me.lblPlantFactor = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtLCF = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbMicroclimate = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbDensity = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSpecies = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbPlantingScheme = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.tabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Controls.Add(Me.TabPage2)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Padding = New System.Drawing.Point(20, 3)
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(312, 238)
        Me.tabMain.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmbPresetPlantFactors)
        Me.TabPage1.Controls.Add(Me.txtPlantFactor)
        Me.TabPage1.Controls.Add(Me.lblPlantFactor)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(304, 212)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "User Defined"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmbPresetPlantFactors
        '
        Me.cmbPresetPlantFactors.FormattingEnabled = True
        Me.cmbPresetPlantFactors.Items.AddRange(New Object() {".60 Warm Season Turf", ".80 Cool Season Turf", ".35 Native Plants", ".50 Ground Cover", ".70 Shrubs (under 4 feet)", ".50 Shrubs (over 4 feet)", ".60 Trees"})
        Me.cmbPresetPlantFactors.Location = New System.Drawing.Point(148, 81)
        Me.cmbPresetPlantFactors.Name = "cmbPresetPlantFactors"
        Me.cmbPresetPlantFactors.Size = New System.Drawing.Size(121, 21)
        Me.cmbPresetPlantFactors.TabIndex = 34
        Me.cmbPresetPlantFactors.Text = "Select"
        '
        'txtPlantFactor
        '
        Me.txtPlantFactor.Location = New System.Drawing.Point(92, 82)
        Me.txtPlantFactor.Name = "txtPlantFactor"
        Me.txtPlantFactor.Size = New System.Drawing.Size(50, 20)
        Me.txtPlantFactor.TabIndex = 32
        Me.txtPlantFactor.Text = "0"
        '
        'lblPlantFactor
        '
        Me.lblPlantFactor.Location = New System.Drawing.Point(18, 80)
        Me.lblPlantFactor.Name = "lblPlantFactor"
        Me.lblPlantFactor.Size = New System.Drawing.Size(111, 22)
        Me.lblPlantFactor.TabIndex = 33
        Me.lblPlantFactor.Text = "Plant Factor:"
        Me.lblPlantFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Controls.Add(Me.txtLCF)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.cmbMicroclimate)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.cmbDensity)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.cmbSpecies)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.cmbPlantingScheme)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(304, 212)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Landscape Coefficient Method"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(134, 115)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(134, 2)
        Me.Panel1.TabIndex = 45
        '
        'txtLCF
        '
        Me.txtLCF.Enabled = False
        Me.txtLCF.Location = New System.Drawing.Point(134, 134)
        Me.txtLCF.Name = "txtLCF"
        Me.txtLCF.ReadOnly = True
        Me.txtLCF.Size = New System.Drawing.Size(50, 20)
        Me.txtLCF.TabIndex = 43
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 58)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Calculated Landscape Coefficient Factor:"
        '
        'cmbMicroclimate
        '
        Me.cmbMicroclimate.DisplayMember = "text"
        Me.cmbMicroclimate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMicroclimate.FormattingEnabled = True
        Me.cmbMicroclimate.Location = New System.Drawing.Point(134, 88)
        Me.cmbMicroclimate.Name = "cmbMicroclimate"
        Me.cmbMicroclimate.Size = New System.Drawing.Size(134, 21)
        Me.cmbMicroclimate.TabIndex = 42
        Me.cmbMicroclimate.ValueMember = "value"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 22)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "Microclimate Factor:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbDensity
        '
        Me.cmbDensity.DisplayMember = "text"
        Me.cmbDensity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDensity.FormattingEnabled = True
        Me.cmbDensity.Location = New System.Drawing.Point(134, 61)
        Me.cmbDensity.Name = "cmbDensity"
        Me.cmbDensity.Size = New System.Drawing.Size(134, 21)
        Me.cmbDensity.TabIndex = 40
        Me.cmbDensity.ValueMember = "value"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(5, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 22)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Density Factor:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSpecies
        '
        Me.cmbSpecies.DisplayMember = "text"
        Me.cmbSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpecies.FormattingEnabled = True
        Me.cmbSpecies.Location = New System.Drawing.Point(134, 34)
        Me.cmbSpecies.Name = "cmbSpecies"
        Me.cmbSpecies.Size = New System.Drawing.Size(134, 21)
        Me.cmbSpecies.TabIndex = 38
        Me.cmbSpecies.ValueMember = "value"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 22)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Species Factor:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbPlantingScheme
        '
        Me.cmbPlantingScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlantingScheme.FormattingEnabled = True
        Me.cmbPlantingScheme.Items.AddRange(New Object() {"Ground Cover", "Shrubs", "Trees", "Turf", "Mixed"})
        Me.cmbPlantingScheme.Location = New System.Drawing.Point(134, 7)
        Me.cmbPlantingScheme.Name = "cmbPlantingScheme"
        Me.cmbPlantingScheme.Size = New System.Drawing.Size(134, 21)
        Me.cmbPlantingScheme.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 22)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Planting Scheme:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(231, 208)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(150, 208)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'IcPlantFactor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 238)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IcPlantFactor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Plant Factor"
        Me.TopMost = True
        Me.tabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents cmbPresetPlantFactors As System.Windows.Forms.ComboBox
    Friend WithEvents txtPlantFactor As System.Windows.Forms.TextBox
    Friend WithEvents lblPlantFactor As System.Windows.Forms.Label
    Friend WithEvents cmbPlantingScheme As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLCF As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbMicroclimate As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbDensity As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSpecies As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider

End Class
