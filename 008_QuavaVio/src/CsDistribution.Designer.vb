<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsDistribution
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
        Dim lvGroupSprinklers As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Sprinkler Zone Data", System.Windows.Forms.HorizontalAlignment.Left)
        Dim lvGroupDripTubing As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Drip Zone Data", System.Windows.Forms.HorizontalAlignment.Left)
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lvZones = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.chkAdjustDensogram = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.btnLanguageSettings = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SfPanel3.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnShow)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 441)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(378, 40)
        Me.Panel1.TabIndex = 2
        '
        'btnShow
        '
        Me.btnShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShow.Location = New System.Drawing.Point(10, 5)
        Me.btnShow.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(266, 31)
        Me.btnShow.TabIndex = 0
        Me.btnShow.Text = "&Show Densogram For Checked Zones"
        Me.btnShow.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(281, 5)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 31)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lvZones
        '
        Me.lvZones.CheckBoxes = True
        Me.lvZones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvZones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvZones.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvZones.GridLines = True
        lvGroupSprinklers.Header = "Sprinkler Zone Data"
        lvGroupSprinklers.Name = "lvGroupSprinklers"
        lvGroupDripTubing.Header = "Drip Zone Data"
        lvGroupDripTubing.Name = "lvGroupDrip"
        Me.lvZones.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {lvGroupSprinklers, lvGroupDripTubing})
        Me.lvZones.Location = New System.Drawing.Point(0, 35)
        Me.lvZones.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvZones.Name = "lvZones"
        Me.lvZones.Size = New System.Drawing.Size(378, 236)
        Me.lvZones.TabIndex = 0
        Me.lvZones.UseCompatibleStateImageBehavior = False
        Me.lvZones.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Zone #"
        Me.ColumnHeader1.Width = 48
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Total Area"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Total Flow"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 70
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Precip Rate"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 80
        '
        'SfPanel3
        '
        Me.SfPanel3.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel3.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel3.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel3.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel3.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel3.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel3.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel3.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.BodyBorderSize = 0.0!
        Me.SfPanel3.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel3.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel3.Collapsed = False
        Me.SfPanel3.Controls.Add(Me.chkAdjustDensogram)
        Me.SfPanel3.Controls.Add(Me.Label1)
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel3.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel3.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel3.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel3.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel3.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel3.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel3.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel3.HeaderBorderSize = 1.0!
        Me.SfPanel3.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel3.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel3.HeaderFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SfPanel3.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel3.HeaderFontShadow = False
        Me.SfPanel3.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel3.IsFixed = True
        Me.SfPanel3.Location = New System.Drawing.Point(0, 302)
        Me.SfPanel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 35, 0, 0)
        Me.SfPanel3.Size = New System.Drawing.Size(378, 139)
        Me.SfPanel3.TabIndex = 1
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Densogram Settings"
        '
        'chkAdjustDensogram
        '
        Me.chkAdjustDensogram.AutoSize = True
        Me.chkAdjustDensogram.Location = New System.Drawing.Point(8, 36)
        Me.chkAdjustDensogram.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkAdjustDensogram.Name = "chkAdjustDensogram"
        Me.chkAdjustDensogram.Size = New System.Drawing.Size(283, 20)
        Me.chkAdjustDensogram.TabIndex = 0
        Me.chkAdjustDensogram.Text = "Adjust densogram for coverage analysis"
        Me.chkAdjustDensogram.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(4, 66)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(378, 71)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Checking the checkbox above will even out all sprinkler densities which can be us" & _
    "ed to spot holes in your coverage. Unchecking the box will show actual sprinkler" & _
    " densities."
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel2.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel2.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel2.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel2.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.BodyBorderSize = 0.0!
        Me.SfPanel2.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel2.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.lvZones)
        Me.SfPanel2.Controls.Add(Me.Panel2)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel2.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel2.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel2.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel2.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel2.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel2.HeaderBorderSize = 1.0!
        Me.SfPanel2.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel2.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel2.HeaderFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.HeaderFontShadow = False
        Me.SfPanel2.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 35, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(378, 302)
        Me.SfPanel2.TabIndex = 0
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Zone Calculations"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnInsert)
        Me.Panel2.Controls.Add(Me.btnLanguageSettings)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 271)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Panel2.Size = New System.Drawing.Size(378, 31)
        Me.Panel2.TabIndex = 2
        '
        'btnInsert
        '
        Me.btnInsert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnInsert.Location = New System.Drawing.Point(82, 0)
        Me.btnInsert.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(295, 31)
        Me.btnInsert.TabIndex = 1
        Me.btnInsert.Text = "&Insert Data On Drawing"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'btnLanguageSettings
        '
        Me.btnLanguageSettings.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLanguageSettings.Image = My.Resources.IXRORIO_Main.language
        Me.btnLanguageSettings.Location = New System.Drawing.Point(1, 0)
        Me.btnLanguageSettings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnLanguageSettings.Name = "btnLanguageSettings"
        Me.btnLanguageSettings.Size = New System.Drawing.Size(81, 31)
        Me.btnLanguageSettings.TabIndex = 0
        '
        'CsDistribution
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(378, 481)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.SfPanel3)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(396, 1223)
        Me.MinimumSize = New System.Drawing.Size(396, 411)
        Me.Name = "CsDistribution"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Distribution"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.SfPanel3.ResumeLayout(False)
        Me.SfPanel3.PerformLayout()
        Me.SfPanel2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lvZones As System.Windows.Forms.ListView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAdjustDensogram As CheckBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnInsert As Button
    Friend WithEvents btnLanguageSettings As Button
End Class
