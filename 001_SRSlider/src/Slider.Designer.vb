Partial Class Slider
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    Private WithEvents numValue As System.Windows.Forms.NumericUpDown
    Private WithEvents picSlider As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents lblMain As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.numValue = New System.Windows.Forms.NumericUpDown
        Me.picSlider = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblMain = New System.Windows.Forms.Label
        CType(Me.numValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'numValue
        '
        Me.numValue.Location = New System.Drawing.Point(24, 0)
        Me.numValue.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numValue.Name = "numValue"
        Me.numValue.Size = New System.Drawing.Size(48, 20)
        Me.numValue.TabIndex = 0
        '
        'picSlider
        '
        Me.picSlider.BackColor = System.Drawing.Color.Transparent
        Me.picSlider.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.picSlider.Location = New System.Drawing.Point(0, 0)
        Me.picSlider.Name = "picSlider"
        Me.picSlider.Size = New System.Drawing.Size(20, 20)
        Me.picSlider.TabIndex = 36
        Me.picSlider.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.numValue)
        Me.Panel1.Controls.Add(Me.picSlider)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(112, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(72, 21)
        Me.Panel1.TabIndex = 37
        '
        'lblMain
        '
        Me.lblMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMain.Location = New System.Drawing.Point(0, 0)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(112, 21)
        Me.lblMain.TabIndex = 38
        Me.lblMain.Text = "Label"
        Me.lblMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Slider
        '
        Me.Controls.Add(Me.lblMain)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Slider"
        Me.Size = New System.Drawing.Size(184, 21)
        CType(Me.numValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
