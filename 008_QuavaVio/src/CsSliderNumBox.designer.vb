<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsSliderNumBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tbValue = New System.Windows.Forms.TrackBar()
        Me.numValue = New System.Windows.Forms.NumericUpDown()
        Me.panelNumbox = New System.Windows.Forms.Panel()
        Me.panelSlider = New System.Windows.Forms.Panel()
        CType(Me.tbValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelNumbox.SuspendLayout()
        Me.panelSlider.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbValue
        '
        Me.tbValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbValue.Location = New System.Drawing.Point(0, 0)
        Me.tbValue.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tbValue.Maximum = 100
        Me.tbValue.Name = "tbValue"
        Me.tbValue.Size = New System.Drawing.Size(126, 22)
        Me.tbValue.TabIndex = 0
        Me.tbValue.TickFrequency = 10
        '
        'numValue
        '
        Me.numValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numValue.Location = New System.Drawing.Point(0, 0)
        Me.numValue.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.numValue.Name = "numValue"
        Me.numValue.Size = New System.Drawing.Size(58, 26)
        Me.numValue.TabIndex = 1
        '
        'panelNumbox
        '
        Me.panelNumbox.Controls.Add(Me.numValue)
        Me.panelNumbox.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelNumbox.Location = New System.Drawing.Point(128, 2)
        Me.panelNumbox.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.panelNumbox.Name = "panelNumbox"
        Me.panelNumbox.Size = New System.Drawing.Size(58, 22)
        Me.panelNumbox.TabIndex = 2
        '
        'panelSlider
        '
        Me.panelSlider.Controls.Add(Me.tbValue)
        Me.panelSlider.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSlider.Location = New System.Drawing.Point(2, 2)
        Me.panelSlider.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.panelSlider.Name = "panelSlider"
        Me.panelSlider.Size = New System.Drawing.Size(126, 22)
        Me.panelSlider.TabIndex = 3
        '
        'CsSliderNumBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.panelSlider)
        Me.Controls.Add(Me.panelNumbox)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "CsSliderNumBox"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(188, 26)
        CType(Me.tbValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelNumbox.ResumeLayout(False)
        Me.panelSlider.ResumeLayout(False)
        Me.panelSlider.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbValue As System.Windows.Forms.TrackBar
    Friend WithEvents numValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents panelNumbox As System.Windows.Forms.Panel
    Friend WithEvents panelSlider As System.Windows.Forms.Panel

End Class
