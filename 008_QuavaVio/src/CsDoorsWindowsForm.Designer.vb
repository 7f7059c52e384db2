<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsDoorsWindowsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsDoorsWindowsForm))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ilAlignment = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.picAlignRight = New System.Windows.Forms.PictureBox()
        Me.picAlignCenter = New System.Windows.Forms.PictureBox()
        Me.picAlignLeft = New System.Windows.Forms.PictureBox()
        Me.picWindowDouble = New System.Windows.Forms.PictureBox()
        Me.picWindowSingle = New System.Windows.Forms.PictureBox()
        Me.picDoorSliding = New System.Windows.Forms.PictureBox()
        Me.picDoorDouble = New System.Windows.Forms.PictureBox()
        Me.picDoorSingle = New System.Windows.Forms.PictureBox()
        Me.ilStyle = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picAlignRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAlignCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAlignLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWindowDouble, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWindowSingle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDoorSliding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDoorDouble, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDoorSingle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 86)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Alignment:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 13)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Style:"
        '
        'txtWidth
        '
        Me.txtWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtWidth.Location = New System.Drawing.Point(90, 49)
        Me.txtWidth.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(68, 22)
        Me.txtWidth.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 49)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Width:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.btnAdd)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 134)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(283, 42)
        Me.Panel1.TabIndex = 5
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDelete.Location = New System.Drawing.Point(94, 10)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(88, 29)
        Me.btnDelete.TabIndex = 101
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAdd.Location = New System.Drawing.Point(3, 10)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(88, 29)
        Me.btnAdd.TabIndex = 100
        Me.btnAdd.Text = "Add"
        Me.btnAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(186, 10)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 29)
        Me.btnClose.TabIndex = 102
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ilAlignment
        '
        Me.ilAlignment.ImageStream = CType(resources.GetObject("ilAlignment.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilAlignment.TransparentColor = System.Drawing.Color.Transparent
        Me.ilAlignment.Images.SetKeyName(0, "left.PNG")
        Me.ilAlignment.Images.SetKeyName(1, "center.PNG")
        Me.ilAlignment.Images.SetKeyName(2, "right.png")
        '
        'Panel2
        '
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.picAlignRight)
        Me.Panel2.Controls.Add(Me.picAlignCenter)
        Me.Panel2.Controls.Add(Me.picAlignLeft)
        Me.Panel2.Controls.Add(Me.picWindowDouble)
        Me.Panel2.Controls.Add(Me.picWindowSingle)
        Me.Panel2.Controls.Add(Me.picDoorSliding)
        Me.Panel2.Controls.Add(Me.picDoorDouble)
        Me.Panel2.Controls.Add(Me.picDoorSingle)
        Me.Panel2.Controls.Add(Me.txtWidth)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(283, 176)
        Me.Panel2.TabIndex = 1
        '
        'picAlignRight
        '
        Me.picAlignRight.Image = CType(resources.GetObject("picAlignRight.Image"), System.Drawing.Image)
        Me.picAlignRight.Location = New System.Drawing.Point(148, 82)
        Me.picAlignRight.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picAlignRight.Name = "picAlignRight"
        Me.picAlignRight.Size = New System.Drawing.Size(25, 25)
        Me.picAlignRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picAlignRight.TabIndex = 56
        Me.picAlignRight.TabStop = False
        '
        'picAlignCenter
        '
        Me.picAlignCenter.Image = CType(resources.GetObject("picAlignCenter.Image"), System.Drawing.Image)
        Me.picAlignCenter.Location = New System.Drawing.Point(119, 82)
        Me.picAlignCenter.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picAlignCenter.Name = "picAlignCenter"
        Me.picAlignCenter.Size = New System.Drawing.Size(25, 25)
        Me.picAlignCenter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picAlignCenter.TabIndex = 55
        Me.picAlignCenter.TabStop = False
        '
        'picAlignLeft
        '
        Me.picAlignLeft.Image = CType(resources.GetObject("picAlignLeft.Image"), System.Drawing.Image)
        Me.picAlignLeft.Location = New System.Drawing.Point(90, 82)
        Me.picAlignLeft.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picAlignLeft.Name = "picAlignLeft"
        Me.picAlignLeft.Size = New System.Drawing.Size(25, 25)
        Me.picAlignLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picAlignLeft.TabIndex = 54
        Me.picAlignLeft.TabStop = False
        '
        'picWindowDouble
        '
        Me.picWindowDouble.Image = CType(resources.GetObject("picWindowDouble.Image"), System.Drawing.Image)
        Me.picWindowDouble.Location = New System.Drawing.Point(205, 10)
        Me.picWindowDouble.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picWindowDouble.Name = "picWindowDouble"
        Me.picWindowDouble.Size = New System.Drawing.Size(25, 25)
        Me.picWindowDouble.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picWindowDouble.TabIndex = 53
        Me.picWindowDouble.TabStop = False
        '
        'picWindowSingle
        '
        Me.picWindowSingle.Image = CType(resources.GetObject("picWindowSingle.Image"), System.Drawing.Image)
        Me.picWindowSingle.Location = New System.Drawing.Point(176, 9)
        Me.picWindowSingle.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picWindowSingle.Name = "picWindowSingle"
        Me.picWindowSingle.Size = New System.Drawing.Size(25, 25)
        Me.picWindowSingle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picWindowSingle.TabIndex = 52
        Me.picWindowSingle.TabStop = False
        '
        'picDoorSliding
        '
        Me.picDoorSliding.Image = CType(resources.GetObject("picDoorSliding.Image"), System.Drawing.Image)
        Me.picDoorSliding.Location = New System.Drawing.Point(148, 10)
        Me.picDoorSliding.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picDoorSliding.Name = "picDoorSliding"
        Me.picDoorSliding.Size = New System.Drawing.Size(25, 25)
        Me.picDoorSliding.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDoorSliding.TabIndex = 51
        Me.picDoorSliding.TabStop = False
        '
        'picDoorDouble
        '
        Me.picDoorDouble.Image = CType(resources.GetObject("picDoorDouble.Image"), System.Drawing.Image)
        Me.picDoorDouble.Location = New System.Drawing.Point(119, 9)
        Me.picDoorDouble.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picDoorDouble.Name = "picDoorDouble"
        Me.picDoorDouble.Size = New System.Drawing.Size(25, 25)
        Me.picDoorDouble.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDoorDouble.TabIndex = 50
        Me.picDoorDouble.TabStop = False
        '
        'picDoorSingle
        '
        Me.picDoorSingle.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picDoorSingle.Image = CType(resources.GetObject("picDoorSingle.Image"), System.Drawing.Image)
        Me.picDoorSingle.Location = New System.Drawing.Point(90, 10)
        Me.picDoorSingle.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picDoorSingle.Name = "picDoorSingle"
        Me.picDoorSingle.Size = New System.Drawing.Size(25, 25)
        Me.picDoorSingle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDoorSingle.TabIndex = 49
        Me.picDoorSingle.TabStop = False
        '
        'ilStyle
        '
        Me.ilStyle.ImageStream = CType(resources.GetObject("ilStyle.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilStyle.TransparentColor = System.Drawing.Color.Transparent
        Me.ilStyle.Images.SetKeyName(0, "Door - single.png")
        Me.ilStyle.Images.SetKeyName(1, "Door - double.png")
        Me.ilStyle.Images.SetKeyName(2, "Door - sliding.png")
        Me.ilStyle.Images.SetKeyName(3, "Window - single.png")
        Me.ilStyle.Images.SetKeyName(4, "Window - double.png")
        '
        'CsDoorsWindowsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(283, 176)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsDoorsWindowsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Door & Window Placement"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.picAlignRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAlignCenter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAlignLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWindowDouble, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWindowSingle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDoorSliding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDoorDouble, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDoorSingle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ilAlignment As System.Windows.Forms.ImageList
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ilStyle As System.Windows.Forms.ImageList
    Friend WithEvents picDoorDouble As System.Windows.Forms.PictureBox
    Friend WithEvents picDoorSingle As System.Windows.Forms.PictureBox
    Friend WithEvents picWindowDouble As System.Windows.Forms.PictureBox
    Friend WithEvents picWindowSingle As System.Windows.Forms.PictureBox
    Friend WithEvents picDoorSliding As System.Windows.Forms.PictureBox
    Friend WithEvents picAlignRight As PictureBox
    Friend WithEvents picAlignCenter As PictureBox
    Friend WithEvents picAlignLeft As PictureBox
End Class
