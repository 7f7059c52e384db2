<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsChamferForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsChamferForm))
        Me.picChamfer = New System.Windows.Forms.PictureBox()
        Me.picChamferX2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ilTypes = New System.Windows.Forms.ImageList(Me.components)
        Me.txtDistance = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        CType(Me.picChamfer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChamferX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picChamfer
        '
        Me.picChamfer.BackgroundImage = CType(resources.GetObject("picChamfer.BackgroundImage"), System.Drawing.Image)
        Me.picChamfer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picChamfer.Location = New System.Drawing.Point(106, 8)
        Me.picChamfer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.picChamfer.Name = "picChamfer"
        Me.picChamfer.Size = New System.Drawing.Size(44, 44)
        Me.picChamfer.TabIndex = 4
        Me.picChamfer.TabStop = False
        '
        'picChamferX2
        '
        Me.picChamferX2.BackgroundImage = CType(resources.GetObject("picChamferX2.BackgroundImage"), System.Drawing.Image)
        Me.picChamferX2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picChamferX2.Location = New System.Drawing.Point(151, 8)
        Me.picChamferX2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.picChamferX2.Name = "picChamferX2"
        Me.picChamferX2.Size = New System.Drawing.Size(44, 44)
        Me.picChamferX2.TabIndex = 5
        Me.picChamferX2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 20)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Type:"
        '
        'ilTypes
        '
        Me.ilTypes.ImageStream = CType(resources.GetObject("ilTypes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTypes.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTypes.Images.SetKeyName(0, "chamfer_off.png")
        Me.ilTypes.Images.SetKeyName(1, "chamfer_on.PNG")
        Me.ilTypes.Images.SetKeyName(2, "chamferX2_off.PNG")
        Me.ilTypes.Images.SetKeyName(3, "chamferX2_on.PNG")
        '
        'txtDistance
        '
        Me.txtDistance.Location = New System.Drawing.Point(106, 59)
        Me.txtDistance.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDistance.Name = "txtDistance"
        Me.txtDistance.Size = New System.Drawing.Size(74, 22)
        Me.txtDistance.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 60)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Distance:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(108, 104)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 29)
        Me.btnCancel.TabIndex = 101
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(6, 104)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(94, 29)
        Me.btnOK.TabIndex = 100
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'CsChamferForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(204, 138)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtDistance)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picChamferX2)
        Me.Controls.Add(Me.picChamfer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsChamferForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Chamfer Settings"
        CType(Me.picChamfer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChamferX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picChamfer As System.Windows.Forms.PictureBox
    Friend WithEvents picChamferX2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ilTypes As System.Windows.Forms.ImageList
    Friend WithEvents txtDistance As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
