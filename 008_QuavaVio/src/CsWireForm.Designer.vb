<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsWireForm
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
        Me.cmbWireType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbWire = New System.Windows.Forms.ComboBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "Wire Type:"
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 0
        '
        'cmbWireType
        '
        Me.cmbWireType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWireType.Items.AddRange(New Object() {"Irrigation", "Lighting"})
        Me.cmbWireType.Location = New System.Drawing.Point(90, 8)
        Me.cmbWireType.Name = "cmbWireType"
        Me.cmbWireType.Size = New System.Drawing.Size(220, 22)
        Me.cmbWireType.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Text = "Wire:"
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.TabIndex = 2
        '
        'cmbWire
        '
        Me.cmbWire.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWire.DisplayMember = "Text"
        Me.cmbWire.ValueMember = "Value"
        Me.cmbWire.Location = New System.Drawing.Point(90, 36)
        Me.cmbWire.Name = "cmbWire"
        Me.cmbWire.Size = New System.Drawing.Size(220, 22)
        Me.cmbWire.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Text = "&OK"
        Me.btnOk.Location = New System.Drawing.Point(144, 72)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 28)
        Me.btnOk.TabIndex = 4
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Text = "&Close"
        Me.btnClose.Location = New System.Drawing.Point(230, 72)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 28)
        Me.btnClose.TabIndex = 5
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsWireForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(320, 108)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbWireType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbWire)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "CsWireForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Wire"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbWireType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbWire As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
