<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsDripTubingForm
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
        Me.cmbTubing = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbTubingType = New System.Windows.Forms.ComboBox()
        Me.btnOk = New System.Windows.Forms.Button()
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
        Me.Label2.Text = "Tubing:"
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.TabIndex = 2
        '
        'cmbTubing
        '
        Me.cmbTubing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTubing.DisplayMember = "Text"
        Me.cmbTubing.ValueMember = "Value"
        Me.cmbTubing.Location = New System.Drawing.Point(90, 36)
        Me.cmbTubing.Name = "cmbTubing"
        Me.cmbTubing.Size = New System.Drawing.Size(220, 22)
        Me.cmbTubing.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Text = "Layout:"
        Me.Label3.Location = New System.Drawing.Point(8, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 18)
        Me.Label3.TabIndex = 4
        '
        'cmbTubingType
        '
        Me.cmbTubingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTubingType.Items.AddRange(New Object() {"Single Line", "Area", "Boundary"})
        Me.cmbTubingType.Location = New System.Drawing.Point(90, 64)
        Me.cmbTubingType.Name = "cmbTubingType"
        Me.cmbTubingType.Size = New System.Drawing.Size(220, 22)
        Me.cmbTubingType.TabIndex = 5
        '
        'btnOk
        '
        Me.btnOk.Text = "&OK"
        Me.btnOk.Location = New System.Drawing.Point(144, 100)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 28)
        Me.btnOk.TabIndex = 6
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Text = "&Close"
        Me.btnClose.Location = New System.Drawing.Point(230, 100)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 28)
        Me.btnClose.TabIndex = 7
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsDripTubingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(320, 136)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbCategories)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbTubing)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbTubingType)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "CsDripTubingForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Drip Tubing"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbCategories As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbTubing As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbTubingType As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
