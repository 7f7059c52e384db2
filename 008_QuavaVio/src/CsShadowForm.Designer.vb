<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CsShadowForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsShadowForm))
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.sliderOpacity = New QuavaVio.CsSliderNumBox()
        Me.cmbClip = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbVisible = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtOffset = New System.Windows.Forms.TextBox()
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picMain = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.ilMain = New System.Windows.Forms.ImageList(Me.components)
        Me.SfPanel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SfPanel4
        '
        Me.SfPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel4.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel4.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel4.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel4.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel4.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel4.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.BodyBorderSize = 0.0!
        Me.SfPanel4.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel4.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel4.Collapsed = False
        Me.SfPanel4.Controls.Add(Me.Panel1)
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel4.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel4.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel4.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel4.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel4.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel4.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.HeaderBorderSize = 1.0!
        Me.SfPanel4.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel4.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel4.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel4.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel4.HeaderFontShadow = False
        Me.SfPanel4.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel4.IsFixed = True
        Me.SfPanel4.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(296, 313)
        Me.SfPanel4.TabIndex = 0
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel4"
        Me.SfPanel4.TitleText = "Shadow Settings"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.sliderOpacity)
        Me.Panel1.Controls.Add(Me.cmbClip)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cmbVisible)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtOffset)
        Me.Panel1.Controls.Add(Me.txtAngle)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.picMain)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 34)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(296, 279)
        Me.Panel1.TabIndex = 0
        '
        'sliderOpacity
        '
        Me.sliderOpacity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.sliderOpacity.Location = New System.Drawing.Point(118, 202)
        Me.sliderOpacity.Margin = New System.Windows.Forms.Padding(1, 1, 1, 1)
        Me.sliderOpacity.MaxValue = 100
        Me.sliderOpacity.MinValue = 0
        Me.sliderOpacity.Name = "sliderOpacity"
        Me.sliderOpacity.NumberboxWidth = 49
        Me.sliderOpacity.Padding = New System.Windows.Forms.Padding(1, 1, 1, 1)
        Me.sliderOpacity.Size = New System.Drawing.Size(156, 22)
        Me.sliderOpacity.TabIndex = 7
        Me.sliderOpacity.Value = 0
        '
        'cmbClip
        '
        Me.cmbClip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClip.FormattingEnabled = True
        Me.cmbClip.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbClip.Location = New System.Drawing.Point(118, 238)
        Me.cmbClip.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbClip.Name = "cmbClip"
        Me.cmbClip.Size = New System.Drawing.Size(88, 24)
        Me.cmbClip.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 240)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Clip Shadow:"
        '
        'cmbVisible
        '
        Me.cmbVisible.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVisible.FormattingEnabled = True
        Me.cmbVisible.Items.AddRange(New Object() {"On", "Off"})
        Me.cmbVisible.Location = New System.Drawing.Point(118, 4)
        Me.cmbVisible.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbVisible.Name = "cmbVisible"
        Me.cmbVisible.Size = New System.Drawing.Size(88, 24)
        Me.cmbVisible.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 4)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Visible:"
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(118, 171)
        Me.txtOffset.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(60, 23)
        Me.txtOffset.TabIndex = 5
        '
        'txtAngle
        '
        Me.txtAngle.Location = New System.Drawing.Point(151, 88)
        Me.txtAngle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(56, 23)
        Me.txtAngle.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 206)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Opacity:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 174)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Offset:"
        '
        'picMain
        '
        Me.picMain.BackColor = System.Drawing.SystemColors.Control
        Me.picMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picMain.Location = New System.Drawing.Point(118, 39)
        Me.picMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.picMain.Name = "picMain"
        Me.picMain.Size = New System.Drawing.Size(125, 125)
        Me.picMain.TabIndex = 46
        Me.picMain.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 39)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Angle:"
        '
        'btnApply
        '
        Me.btnApply.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnApply.Location = New System.Drawing.Point(0, 313)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(296, 29)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "&Apply To Selected Plants"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'ilMain
        '
        Me.ilMain.ImageStream = CType(resources.GetObject("ilMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilMain.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.ilMain.Images.SetKeyName(0, "Custom.bmp")
        Me.ilMain.Images.SetKeyName(1, "0.bmp")
        Me.ilMain.Images.SetKeyName(2, "45.bmp")
        Me.ilMain.Images.SetKeyName(3, "90.bmp")
        Me.ilMain.Images.SetKeyName(4, "135.bmp")
        Me.ilMain.Images.SetKeyName(5, "180.bmp")
        Me.ilMain.Images.SetKeyName(6, "225.bmp")
        Me.ilMain.Images.SetKeyName(7, "270.bmp")
        Me.ilMain.Images.SetKeyName(8, "315.bmp")
        '
        'CsShadowForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(296, 342)
        Me.Controls.Add(Me.SfPanel4)
        Me.Controls.Add(Me.btnApply)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsShadowForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Plant Shadows"
        Me.TopMost = True
        Me.SfPanel4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtAngle As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents btnApply As Button
    Friend WithEvents ixrorioHelp As HelpProvider
    Friend WithEvents txtOffset As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbVisible As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmbClip As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents picMain As PictureBox
    Friend WithEvents ilMain As System.Windows.Forms.ImageList
    Friend WithEvents sliderOpacity As CsSliderNumBox
End Class
