<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsAreaForm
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
        Me.cmbCategories = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbMaterial = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbLayer = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDepth = New System.Windows.Forms.TextBox()
        Me.chkLegend = New System.Windows.Forms.CheckBox()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "Category:"
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 0
        '
        'cmbCategories
        '
        Me.cmbCategories.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategories.DisplayMember = "Text"
        Me.cmbCategories.ValueMember = "Value"
        Me.cmbCategories.Location = New System.Drawing.Point(90, 8)
        Me.cmbCategories.Name = "cmbCategories"
        Me.cmbCategories.Size = New System.Drawing.Size(220, 22)
        Me.cmbCategories.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Text = "Material:"
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.TabIndex = 2
        '
        'cmbMaterial
        '
        Me.cmbMaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaterial.DisplayMember = "Text"
        Me.cmbMaterial.ValueMember = "Value"
        Me.cmbMaterial.Location = New System.Drawing.Point(90, 36)
        Me.cmbMaterial.Name = "cmbMaterial"
        Me.cmbMaterial.Size = New System.Drawing.Size(220, 22)
        Me.cmbMaterial.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Text = "Layer:"
        Me.Label3.Location = New System.Drawing.Point(8, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 18)
        Me.Label3.TabIndex = 4
        '
        'cmbLayer
        '
        Me.cmbLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLayer.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cmbLayer.Location = New System.Drawing.Point(90, 64)
        Me.cmbLayer.Name = "cmbLayer"
        Me.cmbLayer.Size = New System.Drawing.Size(60, 22)
        Me.cmbLayer.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Text = "Depth (in):"
        Me.Label4.Location = New System.Drawing.Point(160, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 18)
        Me.Label4.TabIndex = 6
        '
        'txtDepth
        '
        Me.txtDepth.Text = "0"
        Me.txtDepth.Location = New System.Drawing.Point(230, 64)
        Me.txtDepth.Name = "txtDepth"
        Me.txtDepth.Size = New System.Drawing.Size(80, 22)
        Me.txtDepth.TabIndex = 7
        '
        'chkLegend
        '
        Me.chkLegend.Text = "Include in legend"
        Me.chkLegend.Checked = True
        Me.chkLegend.Location = New System.Drawing.Point(90, 92)
        Me.chkLegend.Name = "chkLegend"
        Me.chkLegend.Size = New System.Drawing.Size(220, 20)
        Me.chkLegend.TabIndex = 8
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(8, 118)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(302, 34)
        Me.lblResult.TabIndex = 9
        '
        'btnApply
        '
        Me.btnApply.Text = "&Apply"
        Me.btnApply.Location = New System.Drawing.Point(144, 158)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(80, 28)
        Me.btnApply.TabIndex = 10
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Text = "&Close"
        Me.btnClose.Location = New System.Drawing.Point(230, 158)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 28)
        Me.btnClose.TabIndex = 11
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsAreaForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(320, 194)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbCategories)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbMaterial)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbLayer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDepth)
        Me.Controls.Add(Me.chkLegend)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "CsAreaForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Area/Volume Calculations"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbCategories As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbMaterial As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbLayer As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDepth As System.Windows.Forms.TextBox
    Friend WithEvents chkLegend As System.Windows.Forms.CheckBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
