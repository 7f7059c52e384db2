<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SFDataGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SFDataGrid))
        Me.panelHeader = New System.Windows.Forms.Panel()
        Me.panelData = New System.Windows.Forms.Panel()
        Me.txtEdit = New System.Windows.Forms.TextBox()
        Me.picMain = New System.Windows.Forms.PictureBox()
        Me.ilColumnBackground = New System.Windows.Forms.ImageList(Me.components)
        Me.panelData.SuspendLayout()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelHeader
        '
        Me.panelHeader.BackgroundImage = CType(resources.GetObject("panelHeader.BackgroundImage"), System.Drawing.Image)
        Me.panelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelHeader.Name = "panelHeader"
        Me.panelHeader.Size = New System.Drawing.Size(340, 16)
        Me.panelHeader.TabIndex = 6
        '
        'panelData
        '
        Me.panelData.AutoScroll = True
        Me.panelData.BackColor = System.Drawing.Color.Transparent
        Me.panelData.Controls.Add(Me.txtEdit)
        Me.panelData.Controls.Add(Me.picMain)
        Me.panelData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelData.Location = New System.Drawing.Point(0, 16)
        Me.panelData.Name = "panelData"
        Me.panelData.Size = New System.Drawing.Size(340, 252)
        Me.panelData.TabIndex = 7
        '
        'txtEdit
        '
        Me.txtEdit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEdit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEdit.Location = New System.Drawing.Point(144, 8)
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(64, 13)
        Me.txtEdit.TabIndex = 3
        Me.txtEdit.Visible = False
        Me.txtEdit.WordWrap = False
        '
        'picMain
        '
        Me.picMain.BackColor = System.Drawing.Color.White
        Me.picMain.Location = New System.Drawing.Point(0, 0)
        Me.picMain.Name = "picMain"
        Me.picMain.Size = New System.Drawing.Size(120, 64)
        Me.picMain.TabIndex = 2
        Me.picMain.TabStop = False
        '
        'ilColumnBackground
        '
        Me.ilColumnBackground.ImageStream = CType(resources.GetObject("ilColumnBackground.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilColumnBackground.TransparentColor = System.Drawing.Color.Transparent
        Me.ilColumnBackground.Images.SetKeyName(0, "")
        '
        'SFDataGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.panelData)
        Me.Controls.Add(Me.panelHeader)
        Me.Name = "SFDataGrid"
        Me.Size = New System.Drawing.Size(340, 268)
        Me.panelData.ResumeLayout(False)
        Me.panelData.PerformLayout()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelHeader As System.Windows.Forms.Panel
    Friend WithEvents panelData As System.Windows.Forms.Panel
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents ilColumnBackground As System.Windows.Forms.ImageList

End Class
