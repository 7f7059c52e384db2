Imports SF_Panel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsSleeveForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim CsFill1 As QuavaVio.CsFill = New QuavaVio.CsFill()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsSleeveForm))
        Me.SfPanel1 = New SF_Panel.SFPanel
        Me.txtWidth = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbPipe = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbCategories = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SfPanel2 = New SF_Panel.SFPanel
        Me.fillBuilder = New CsFillBuilder
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider
        Me.SfPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SfPanel1
        '
        Me.SfPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel1.BodyBorderBottomLeftRadius = 16.0!
        Me.SfPanel1.BodyBorderBottomRightRadius = 16.0!
        Me.SfPanel1.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.BodyBorderSize = 0.0!
        Me.SfPanel1.BodyBorderTopLeftRadius = 0.0!
        Me.SfPanel1.BodyBorderTopRightRadius = 0.0!
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.txtWidth)
        Me.SfPanel1.Controls.Add(Me.Label4)
        Me.SfPanel1.Controls.Add(Me.cmbPipe)
        Me.SfPanel1.Controls.Add(Me.Label1)
        Me.SfPanel1.Controls.Add(Me.cmbCategories)
        Me.SfPanel1.Controls.Add(Me.Label2)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel1.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.HeaderBorderBottomLeftRadius = 3.0!
        Me.SfPanel1.HeaderBorderBottomRightRadius = 3.0!
        Me.SfPanel1.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderBorderSize = 1.0!
        Me.SfPanel1.HeaderBorderTopLeftRadius = 16.0!
        Me.SfPanel1.HeaderBorderTopRightRadius = 16.0!
        Me.SfPanel1.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.HeaderFontShadow = False
        Me.SfPanel1.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.Location = New System.Drawing.Point(0, 6)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(575, 132)
        Me.SfPanel1.TabIndex = 0
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Sleeve Settings"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(122, 104)
        Me.txtWidth.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(72, 22)
        Me.txtWidth.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 107)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 25)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Sleeve Width:"
        '
        'cmbPipe
        '
        Me.cmbPipe.DisplayMember = "Text"
        Me.cmbPipe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPipe.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPipe.FormattingEnabled = True
        Me.cmbPipe.Location = New System.Drawing.Point(122, 69)
        Me.cmbPipe.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbPipe.Name = "cmbPipe"
        Me.cmbPipe.Size = New System.Drawing.Size(232, 24)
        Me.cmbPipe.TabIndex = 3
        Me.cmbPipe.ValueMember = "Value"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 72)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 25)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Pipe Size:"
        '
        'cmbCategories
        '
        Me.cmbCategories.DisplayMember = "Text"
        Me.cmbCategories.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategories.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCategories.FormattingEnabled = True
        Me.cmbCategories.Location = New System.Drawing.Point(122, 34)
        Me.cmbCategories.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbCategories.Name = "cmbCategories"
        Me.cmbCategories.Size = New System.Drawing.Size(232, 24)
        Me.cmbCategories.TabIndex = 1
        Me.cmbCategories.ValueMember = "Value"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 37)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 25)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Pipe Category:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 559)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(575, 46)
        Me.Panel1.TabIndex = 9
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(326, 14)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(159, 29)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&Draw Sleeve"
        Me.btnOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(494, 14)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(76, 29)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel2.BodyBorderBottomLeftRadius = 16.0!
        Me.SfPanel2.BodyBorderBottomRightRadius = 16.0!
        Me.SfPanel2.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.BodyBorderSize = 0.0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0!
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0!
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.fillBuilder)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel2.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.HeaderBorderBottomLeftRadius = 3.0!
        Me.SfPanel2.HeaderBorderBottomRightRadius = 3.0!
        Me.SfPanel2.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderBorderSize = 1.0!
        Me.SfPanel2.HeaderBorderTopLeftRadius = 16.0!
        Me.SfPanel2.HeaderBorderTopRightRadius = 16.0!
        Me.SfPanel2.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.HeaderFontShadow = False
        Me.SfPanel2.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.Location = New System.Drawing.Point(0, 138)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(575, 421)
        Me.SfPanel2.TabIndex = 1
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Sleeve Fill Settings"
        '
        'fillBuilder
        '
        Me.fillBuilder.AutoSize = True
        CsFill1.FillImage = Nothing
        CsFill1.GradiantColor1 = System.Windows.Media.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(0, Byte))
        CsFill1.GradiantColor2 = System.Windows.Media.Color.FromArgb(CType(0, Byte), CType(255, Byte), CType(255, Byte), CType(255, Byte))
        CsFill1.HatchAngle = 0.0R
        CsFill1.HatchBackgroundColor = System.Windows.Media.Color.FromArgb(CType(0, Byte), CType(255, Byte), CType(255, Byte), CType(255, Byte))
        CsFill1.HatchColor = System.Windows.Media.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(0, Byte))
        CsFill1.HatchName = ""
        CsFill1.HatchScale = 1.0R
        CsFill1.HatchThickness = 0.0R
        CsFill1.HideEntityOutline = False
        CsFill1.ImageAngle = 0.0R
        CsFill1.ImageCategory = ""
        CsFill1.ImageName = ""
        CsFill1.ImageOpacity = 100
        CsFill1.ImageScale = 1.0R
        CsFill1.LinearGradiantAngle = 0.0R
        CsFill1.ParentEntity = Nothing
        CsFill1.RadialGradientCenter = CType(resources.GetObject("CsFill1.RadialGradientCenter"), System.Windows.Point)
        CsFill1.RenderAngle = 0.0R
        CsFill1.RenderScale = 1.0R
        CsFill1.RenderType = QuavaVio.CsFillRenderType.None
        CsFill1.SolidColor = System.Windows.Media.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(0, Byte))
        CsFill1.Type = QuavaVio.CsFillType.None
        Me.fillBuilder.Fill = CsFill1
        Me.fillBuilder.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.fillBuilder.FormType = CsFillBuilder.CsFillFormType.Properties
        Me.fillBuilder.Location = New System.Drawing.Point(8, 34)
        Me.fillBuilder.Margin = New System.Windows.Forms.Padding(8, 8, 8, 8)
        Me.fillBuilder.Name = "fillBuilder"
        Me.fillBuilder.ShowHideEntityOutline = False
        Me.fillBuilder.Size = New System.Drawing.Size(562, 369)
        Me.fillBuilder.TabIndex = 0
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'CsSleeveForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(575, 605)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SfPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(593, 652)
        Me.MinimumSize = New System.Drawing.Size(593, 652)
        Me.Name = "CsSleeveForm"
        Me.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sleeve Placement"
        Me.TopMost = True
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SfPanel2.ResumeLayout(False)
        Me.SfPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents cmbCategories As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cmbPipe As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents fillBuilder As QuavaVio.CsFillBuilder
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
#End Region
End Class
