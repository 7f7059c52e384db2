<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsRotateScaleForm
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
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFactor = New System.Windows.Forms.TextBox()
        Me.btnScale = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Angle:"
        '
        'txtAngle
        '
        Me.txtAngle.Text = "0"
        Me.txtAngle.Location = New System.Drawing.Point(75, 10)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(70, 22)
        Me.txtAngle.TabIndex = 1
        '
        'btnRotate
        '
        Me.btnRotate.Location = New System.Drawing.Point(155, 7)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(94, 29)
        Me.btnRotate.TabIndex = 2
        Me.btnRotate.Text = "&Rotate"
        Me.btnRotate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Factor:"
        '
        'txtFactor
        '
        Me.txtFactor.Text = "1"
        Me.txtFactor.Location = New System.Drawing.Point(75, 46)
        Me.txtFactor.Name = "txtFactor"
        Me.txtFactor.Size = New System.Drawing.Size(70, 22)
        Me.txtFactor.TabIndex = 4
        '
        'btnScale
        '
        Me.btnScale.Location = New System.Drawing.Point(155, 43)
        Me.btnScale.Name = "btnScale"
        Me.btnScale.Size = New System.Drawing.Size(94, 29)
        Me.btnScale.TabIndex = 5
        Me.btnScale.Text = "&Scale"
        Me.btnScale.UseVisualStyleBackColor = True
        '
        'CsRotateScaleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(260, 84)
        Me.Controls.Add(Me.btnScale)
        Me.Controls.Add(Me.txtFactor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnRotate)
        Me.Controls.Add(Me.txtAngle)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "CsRotateScaleForm"
        Me.ShowInTaskbar = False
        Me.Text = "Rotate / Scale"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAngle As System.Windows.Forms.TextBox
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFactor As System.Windows.Forms.TextBox
    Friend WithEvents btnScale As System.Windows.Forms.Button
End Class
