<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsLightingCalculationViewer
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
        Me.btnLanguageSettings = New System.Windows.Forms.Button
        Me.btnInsert = New System.Windows.Forms.Button
        Me.dgMain = New System.Windows.Forms.DataGridView
        Me.colText = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SfPanel1 = New SF_Panel.SFPanel
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbMarkerVisibility = New System.Windows.Forms.ComboBox
        Me.SfPanel5 = New SF_Panel.SFPanel
        Me.cmbMarkerSize = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SfPanel1.SuspendLayout()
        Me.SfPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLanguageSettings
        '
        Me.btnLanguageSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLanguageSettings.Image = My.Resources.IXRORIO_Main.language
        Me.btnLanguageSettings.Location = New System.Drawing.Point(3, 31)
        Me.btnLanguageSettings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnLanguageSettings.Name = "btnLanguageSettings"
        Me.btnLanguageSettings.Size = New System.Drawing.Size(81, 30)
        Me.btnLanguageSettings.TabIndex = 0
        '
        'btnInsert
        '
        Me.btnInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsert.Location = New System.Drawing.Point(131, 29)
        Me.btnInsert.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(200, 31)
        Me.btnInsert.TabIndex = 1
        Me.btnInsert.Text = "&Insert Calculation Data"
        '
        'dgMain
        '
        Me.dgMain.AllowUserToAddRows = False
        Me.dgMain.AllowUserToDeleteRows = False
        Me.dgMain.AllowUserToResizeRows = False
        Me.dgMain.BackgroundColor = System.Drawing.Color.White
        Me.dgMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgMain.ColumnHeadersVisible = False
        Me.dgMain.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colText, Me.colValue})
        Me.dgMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgMain.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgMain.Location = New System.Drawing.Point(0, 0)
        Me.dgMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgMain.Name = "dgMain"
        Me.dgMain.RowHeadersVisible = False
        Me.dgMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgMain.Size = New System.Drawing.Size(335, 429)
        Me.dgMain.TabIndex = 0
        '
        'colText
        '
        Me.colText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colText.FillWeight = 50.0!
        Me.colText.HeaderText = "Column1"
        Me.colText.Name = "colText"
        Me.colText.ReadOnly = True
        '
        'colValue
        '
        Me.colValue.FillWeight = 50.0!
        Me.colValue.HeaderText = "Column1"
        Me.colValue.Name = "colValue"
        Me.colValue.ReadOnly = True
        Me.colValue.Width = 70
        '
        'SfPanel1
        '
        Me.SfPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel1.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel1.BodyBorderBottomLeftRadius = 16
        Me.SfPanel1.BodyBorderBottomRightRadius = 16
        Me.SfPanel1.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.BodyBorderSize = 0
        Me.SfPanel1.BodyBorderTopLeftRadius = 0
        Me.SfPanel1.BodyBorderTopRightRadius = 0
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.Controls.Add(Me.btnInsert)
        Me.SfPanel1.Controls.Add(Me.btnLanguageSettings)
        Me.SfPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel1.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.HeaderBorderBottomLeftRadius = 3
        Me.SfPanel1.HeaderBorderBottomRightRadius = 3
        Me.SfPanel1.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderBorderSize = 1
        Me.SfPanel1.HeaderBorderTopLeftRadius = 16
        Me.SfPanel1.HeaderBorderTopRightRadius = 16
        Me.SfPanel1.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.HeaderFontShadow = False
        Me.SfPanel1.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel1.IsFixed = True
        Me.SfPanel1.Location = New System.Drawing.Point(0, 528)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(335, 64)
        Me.SfPanel1.TabIndex = 2
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = "Insert Data on Drawing"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(15, 37)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(125, 25)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Markers Visibility:"
        '
        'cmbMarkerVisibility
        '
        Me.cmbMarkerVisibility.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarkerVisibility.Items.AddRange(New Object() {"On", "Off"})
        Me.cmbMarkerVisibility.Location = New System.Drawing.Point(180, 34)
        Me.cmbMarkerVisibility.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbMarkerVisibility.MaxDropDownItems = 20
        Me.cmbMarkerVisibility.Name = "cmbMarkerVisibility"
        Me.cmbMarkerVisibility.Size = New System.Drawing.Size(96, 24)
        Me.cmbMarkerVisibility.TabIndex = 1
        '
        'SfPanel5
        '
        Me.SfPanel5.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel5.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel5.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel5.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel5.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel5.BodyBorderBottomLeftRadius = 16
        Me.SfPanel5.BodyBorderBottomRightRadius = 16
        Me.SfPanel5.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.BodyBorderSize = 0
        Me.SfPanel5.BodyBorderTopLeftRadius = 0
        Me.SfPanel5.BodyBorderTopRightRadius = 0
        Me.SfPanel5.Collapsed = False
        Me.SfPanel5.Controls.Add(Me.cmbMarkerSize)
        Me.SfPanel5.Controls.Add(Me.Label1)
        Me.SfPanel5.Controls.Add(Me.cmbMarkerVisibility)
        Me.SfPanel5.Controls.Add(Me.Label6)
        Me.SfPanel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SfPanel5.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel5.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel5.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel5.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel5.HeaderBorderBottomLeftRadius = 3
        Me.SfPanel5.HeaderBorderBottomRightRadius = 3
        Me.SfPanel5.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.HeaderBorderSize = 1
        Me.SfPanel5.HeaderBorderTopLeftRadius = 16
        Me.SfPanel5.HeaderBorderTopRightRadius = 16
        Me.SfPanel5.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel5.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel5.HeaderFontShadow = False
        Me.SfPanel5.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel5.IsFixed = True
        Me.SfPanel5.Location = New System.Drawing.Point(0, 429)
        Me.SfPanel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel5.Name = "SfPanel5"
        Me.SfPanel5.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel5.Size = New System.Drawing.Size(335, 99)
        Me.SfPanel5.TabIndex = 1
        Me.SfPanel5.Tag = Nothing
        Me.SfPanel5.Text = "SfPanel5"
        Me.SfPanel5.TitleText = "Viewer Settings"
        '
        'cmbMarkerSize
        '
        Me.cmbMarkerSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarkerSize.Items.AddRange(New Object() {"Small", "Medium", "Large"})
        Me.cmbMarkerSize.Location = New System.Drawing.Point(180, 68)
        Me.cmbMarkerSize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbMarkerSize.MaxDropDownItems = 20
        Me.cmbMarkerSize.Name = "cmbMarkerSize"
        Me.cmbMarkerSize.Size = New System.Drawing.Size(96, 24)
        Me.cmbMarkerSize.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 71)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 25)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Marker Size:"
        '
        'CsLightingCalculationViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(335, 592)
        Me.Controls.Add(Me.dgMain)
        Me.Controls.Add(Me.SfPanel5)
        Me.Controls.Add(Me.SfPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(353, 1223)
        Me.MinimumSize = New System.Drawing.Size(353, 348)
        Me.Name = "CsLightingCalculationViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Voltage Drop Calculations"
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SfPanel1.ResumeLayout(False)
        Me.SfPanel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgMain As System.Windows.Forms.DataGridView
    Friend WithEvents colText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnLanguageSettings As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbMarkerVisibility As System.Windows.Forms.ComboBox
    Friend WithEvents SfPanel5 As SF_Panel.SFPanel
    Friend WithEvents cmbMarkerSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
