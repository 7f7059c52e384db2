<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsSymbolBrowser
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsSymbolBrowser))
        Me.picButton = New System.Windows.Forms.PictureBox
        Me.picMain = New System.Windows.Forms.PictureBox
        Me.txtSymbol = New System.Windows.Forms.TextBox
        Me.ilButton = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.picButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picButton
        '
        Me.picButton.BackColor = System.Drawing.Color.White
        Me.picButton.BackgroundImage = CType(resources.GetObject("picButton.BackgroundImage"), System.Drawing.Image)
        Me.picButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.picButton.InitialImage = CType(resources.GetObject("picButton.InitialImage"), System.Drawing.Image)
        Me.picButton.Location = New System.Drawing.Point(91, 1)
        Me.picButton.Name = "picButton"
        Me.picButton.Size = New System.Drawing.Size(17, 73)
        Me.picButton.TabIndex = 1
        Me.picButton.TabStop = False
        '
        'picMain
        '
        Me.picMain.BackColor = System.Drawing.Color.White
        Me.picMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMain.Location = New System.Drawing.Point(1, 1)
        Me.picMain.Name = "picMain"
        Me.picMain.Size = New System.Drawing.Size(90, 60)
        Me.picMain.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picMain.TabIndex = 0
        Me.picMain.TabStop = False
        '
        'txtSymbol
        '
        Me.txtSymbol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSymbol.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtSymbol.Location = New System.Drawing.Point(1, 61)
        Me.txtSymbol.Name = "txtSymbol"
        Me.txtSymbol.Size = New System.Drawing.Size(90, 13)
        Me.txtSymbol.TabIndex = 2
        Me.txtSymbol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ilButton
        '
        Me.ilButton.ImageStream = CType(resources.GetObject("ilButton.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilButton.TransparentColor = System.Drawing.Color.Transparent
        Me.ilButton.Images.SetKeyName(0, "button background.bmp")
        Me.ilButton.Images.SetKeyName(1, "button background disabled.bmp")
        '
        'CsSymbolBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.Controls.Add(Me.picMain)
        Me.Controls.Add(Me.txtSymbol)
        Me.Controls.Add(Me.picButton)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CsSymbolBrowser"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(109, 75)
        CType(Me.picButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents picButton As System.Windows.Forms.PictureBox
    Friend WithEvents txtSymbol As System.Windows.Forms.TextBox
    Friend WithEvents ilButton As System.Windows.Forms.ImageList

End Class
