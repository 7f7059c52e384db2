<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SFPanel
    Inherits System.Windows.Forms.ContainerControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'REMARQUE :la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SFPanel))
        Me.ilHeaderButtons = New System.Windows.Forms.ImageList(Me.components)
        Me.ilBackground = New System.Windows.Forms.ImageList(Me.components)
        Me.ilArrow = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ilHeaderButtons
        '
        Me.ilHeaderButtons.ImageStream = CType(resources.GetObject("ilHeaderButtons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilHeaderButtons.TransparentColor = System.Drawing.Color.Transparent
        Me.ilHeaderButtons.Images.SetKeyName(0, "arrow_down.png")
        Me.ilHeaderButtons.Images.SetKeyName(1, "arrow_up.png")
        Me.ilHeaderButtons.Images.SetKeyName(2, "arrow_down2.png")
        Me.ilHeaderButtons.Images.SetKeyName(3, "arrow_up2.png")
        '
        'ilBackground
        '
        Me.ilBackground.ImageStream = CType(resources.GetObject("ilBackground.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilBackground.TransparentColor = System.Drawing.Color.Transparent
        Me.ilBackground.Images.SetKeyName(0, "")
        '
        'ilArrow
        '
        Me.ilArrow.ImageStream = CType(resources.GetObject("ilArrow.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilArrow.TransparentColor = System.Drawing.Color.Magenta
        Me.ilArrow.Images.SetKeyName(0, "arrow_down2.bmp")
        Me.ilArrow.Images.SetKeyName(1, "arrow_up2.bmp")
        '
        'SFPanel
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Padding = New System.Windows.Forms.Padding(0, 25, 0, 0)
        Me.Size = New System.Drawing.Size(288, 200)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ilHeaderButtons As System.Windows.Forms.ImageList
    Friend WithEvents ilArrow As System.Windows.Forms.ImageList
    Friend WithEvents ilBackground As System.Windows.Forms.ImageList
End Class
