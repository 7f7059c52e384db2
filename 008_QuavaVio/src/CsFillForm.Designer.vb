<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsFillForm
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
        Me.lblSelection = New System.Windows.Forms.Label()
        Me.fillBuilder = New QuavaVio.CsFillBuilder()
        Me.SuspendLayout()
        '
        'lblSelection
        '
        Me.lblSelection.Location = New System.Drawing.Point(8, 6)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(560, 20)
        Me.lblSelection.TabIndex = 0
        Me.lblSelection.Text = ""
        '
        'fillBuilder
        '
        Me.fillBuilder.AutoSize = True
        Me.fillBuilder.Location = New System.Drawing.Point(8, 30)
        Me.fillBuilder.Name = "fillBuilder"
        Me.fillBuilder.Size = New System.Drawing.Size(562, 380)
        Me.fillBuilder.TabIndex = 1
        '
        'CsFillForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(580, 420)
        Me.Controls.Add(Me.fillBuilder)
        Me.Controls.Add(Me.lblSelection)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "CsFillForm"
        Me.ShowInTaskbar = False
        Me.Text = "Fill"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelection As System.Windows.Forms.Label
    Friend WithEvents fillBuilder As QuavaVio.CsFillBuilder
End Class
