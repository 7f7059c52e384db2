<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsHatchComboBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsHatchComboBox))
        Me.txtHatchPattern = New System.Windows.Forms.TextBox()
        Me.picMain = New System.Windows.Forms.PictureBox()
        Me.picButton = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtHatchPattern
        '
        Me.txtHatchPattern.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHatchPattern.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtHatchPattern.Location = New System.Drawing.Point(5, 3)
        Me.txtHatchPattern.Name = "txtHatchPattern"
        Me.txtHatchPattern.Size = New System.Drawing.Size(101, 13)
        Me.txtHatchPattern.TabIndex = 5
        Me.txtHatchPattern.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'picMain
        '
        Me.picMain.BackColor = System.Drawing.Color.White
        Me.picMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.picMain.Location = New System.Drawing.Point(1, 1)
        Me.picMain.Name = "picMain"
        Me.picMain.Size = New System.Drawing.Size(20, 20)
        Me.picMain.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picMain.TabIndex = 3
        Me.picMain.TabStop = False
        '
        'picButton
        '
        Me.picButton.BackColor = System.Drawing.Color.White
        Me.picButton.BackgroundImage = CType(resources.GetObject("picButton.BackgroundImage"), System.Drawing.Image)
        Me.picButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.picButton.InitialImage = CType(resources.GetObject("picButton.InitialImage"), System.Drawing.Image)
        Me.picButton.Location = New System.Drawing.Point(132, 1)
        Me.picButton.Name = "picButton"
        Me.picButton.Size = New System.Drawing.Size(17, 20)
        Me.picButton.TabIndex = 4
        Me.picButton.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.txtHatchPattern)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(21, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5, 3, 5, 0)
        Me.Panel1.Size = New System.Drawing.Size(111, 20)
        Me.Panel1.TabIndex = 6
        '
        'CsHatchComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.picButton)
        Me.Controls.Add(Me.picMain)
        Me.MaximumSize = New System.Drawing.Size(150, 22)
        Me.MinimumSize = New System.Drawing.Size(150, 22)
        Me.Name = "CsHatchComboBox"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(150, 22)
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents txtHatchPattern As System.Windows.Forms.TextBox
    Friend WithEvents picButton As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
