<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsOptions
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPageGeneral = New System.Windows.Forms.TabPage()
        Me.tabPageIrrigation = New System.Windows.Forms.TabPage()
        Me.tabPageLandscape = New System.Windows.Forms.TabPage()
        Me.tabPageLighting = New System.Windows.Forms.TabPage()
        Me.tabPageDrainage = New System.Windows.Forms.TabPage()
        Me.tabPageLayerLinearLengths = New System.Windows.Forms.TabPage()
        Me.tabPageDimensions = New System.Windows.Forms.TabPage()
        Me.pgGeneral = New System.Windows.Forms.PropertyGrid()
        Me.pgIrrigation = New System.Windows.Forms.PropertyGrid()
        Me.pgLandscape = New System.Windows.Forms.PropertyGrid()
        Me.pgLighting = New System.Windows.Forms.PropertyGrid()
        Me.pgDrainage = New System.Windows.Forms.PropertyGrid()
        Me.pgDimensions = New System.Windows.Forms.PropertyGrid()
        Me.dgvLayers = New System.Windows.Forms.DataGridView()
        Me.tabPageLanguage = New System.Windows.Forms.TabPage()
        Me.pgLanguage = New System.Windows.Forms.PropertyGrid()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        CType(Me.dgvLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageLanguage.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabPageGeneral)
        Me.TabControl1.Controls.Add(Me.tabPageIrrigation)
        Me.TabControl1.Controls.Add(Me.tabPageLandscape)
        Me.TabControl1.Controls.Add(Me.tabPageLighting)
        Me.TabControl1.Controls.Add(Me.tabPageDrainage)
        Me.TabControl1.Controls.Add(Me.tabPageLayerLinearLengths)
        Me.TabControl1.Controls.Add(Me.tabPageDimensions)
        Me.TabControl1.Controls.Add(Me.tabPageLanguage)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(564, 422)
        Me.TabControl1.TabIndex = 0
        '
        'tabPageGeneral
        '
        Me.tabPageGeneral.Controls.Add(Me.pgGeneral)
        Me.tabPageGeneral.Name = "tabPageGeneral"
        Me.tabPageGeneral.Text = "General"
        '
        'pgGeneral
        '
        Me.pgGeneral.ToolbarVisible = False
        Me.pgGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgGeneral.Name = "pgGeneral"
        '
        'tabPageIrrigation
        '
        Me.tabPageIrrigation.Controls.Add(Me.pgIrrigation)
        Me.tabPageIrrigation.Name = "tabPageIrrigation"
        Me.tabPageIrrigation.Text = "Irrigation"
        '
        'pgIrrigation
        '
        Me.pgIrrigation.ToolbarVisible = False
        Me.pgIrrigation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgIrrigation.Name = "pgIrrigation"
        '
        'tabPageLandscape
        '
        Me.tabPageLandscape.Controls.Add(Me.pgLandscape)
        Me.tabPageLandscape.Name = "tabPageLandscape"
        Me.tabPageLandscape.Text = "Landscape"
        '
        'pgLandscape
        '
        Me.pgLandscape.ToolbarVisible = False
        Me.pgLandscape.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgLandscape.Name = "pgLandscape"
        '
        'tabPageLighting
        '
        Me.tabPageLighting.Controls.Add(Me.pgLighting)
        Me.tabPageLighting.Name = "tabPageLighting"
        Me.tabPageLighting.Text = "Lighting"
        '
        'pgLighting
        '
        Me.pgLighting.ToolbarVisible = False
        Me.pgLighting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgLighting.Name = "pgLighting"
        '
        'tabPageDrainage
        '
        Me.tabPageDrainage.Controls.Add(Me.pgDrainage)
        Me.tabPageDrainage.Name = "tabPageDrainage"
        Me.tabPageDrainage.Text = "Drainage"
        '
        'pgDrainage
        '
        Me.pgDrainage.ToolbarVisible = False
        Me.pgDrainage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgDrainage.Name = "pgDrainage"
        '
        'tabPageLayerLinearLengths
        '
        Me.tabPageLayerLinearLengths.Controls.Add(Me.dgvLayers)
        Me.tabPageLayerLinearLengths.Name = "tabPageLayerLinearLengths"
        Me.tabPageLayerLinearLengths.Text = "Layer Linear Lengths"
        '
        'dgvLayers
        '
        Me.dgvLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLayers.Name = "dgvLayers"
        '
        'tabPageDimensions
        '
        Me.tabPageDimensions.Controls.Add(Me.pgDimensions)
        Me.tabPageDimensions.Name = "tabPageDimensions"
        Me.tabPageDimensions.Text = "Dimensions"
        '
        'pgDimensions
        '
        Me.pgDimensions.ToolbarVisible = False
        Me.pgDimensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgDimensions.Name = "pgDimensions"
        '
        'tabPageLanguage
        '
        Me.tabPageLanguage.Controls.Add(Me.pgLanguage)
        Me.tabPageLanguage.Location = New System.Drawing.Point(4, 25)
        Me.tabPageLanguage.Name = "tabPageLanguage"
        Me.tabPageLanguage.Size = New System.Drawing.Size(556, 393)
        Me.tabPageLanguage.TabIndex = 1
        Me.tabPageLanguage.Text = "Language"
        '
        'pgLanguage
        '
        Me.pgLanguage.ToolbarVisible = False
        Me.pgLanguage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgLanguage.Name = "pgLanguage"
        Me.pgLanguage.TabIndex = 2
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(478, 440)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 29)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(580, 480)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.CancelButton = Me.btnClose
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "CsOptions"
        Me.ShowInTaskbar = False
        Me.Text = "Options"
        Me.tabPageLanguage.ResumeLayout(False)
        CType(Me.dgvLayers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabPageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabPageIrrigation As System.Windows.Forms.TabPage
    Friend WithEvents tabPageLandscape As System.Windows.Forms.TabPage
    Friend WithEvents tabPageLighting As System.Windows.Forms.TabPage
    Friend WithEvents tabPageDrainage As System.Windows.Forms.TabPage
    Friend WithEvents tabPageLayerLinearLengths As System.Windows.Forms.TabPage
    Friend WithEvents tabPageDimensions As System.Windows.Forms.TabPage
    Friend WithEvents pgGeneral As System.Windows.Forms.PropertyGrid
    Friend WithEvents pgIrrigation As System.Windows.Forms.PropertyGrid
    Friend WithEvents pgLandscape As System.Windows.Forms.PropertyGrid
    Friend WithEvents pgLighting As System.Windows.Forms.PropertyGrid
    Friend WithEvents pgDrainage As System.Windows.Forms.PropertyGrid
    Friend WithEvents pgDimensions As System.Windows.Forms.PropertyGrid
    Friend WithEvents dgvLayers As System.Windows.Forms.DataGridView
    Friend WithEvents tabPageLanguage As System.Windows.Forms.TabPage
    Friend WithEvents pgLanguage As System.Windows.Forms.PropertyGrid
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
