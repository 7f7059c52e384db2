<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsRunsetEditor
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
        Me.SfPanel4 = New SF_Panel.SFPanel
        Me.lvZones = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtRunsetFlow = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider
        Me.SfPanel4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SfPanel4
        '
        Me.SfPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel4.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel4.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel4.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel4.BodyBorderBottomLeftRadius = 16.0!
        Me.SfPanel4.BodyBorderBottomRightRadius = 16.0!
        Me.SfPanel4.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.BodyBorderSize = 0!
        Me.SfPanel4.BodyBorderTopLeftRadius = 0.0!
        Me.SfPanel4.BodyBorderTopRightRadius = 0.0!
        Me.SfPanel4.Collapsed = False
        Me.SfPanel4.Controls.Add(Me.lvZones)
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel4.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel4.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel4.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel4.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.HeaderBorderBottomLeftRadius = 3.0!
        Me.SfPanel4.HeaderBorderBottomRightRadius = 3.0!
        Me.SfPanel4.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel4.HeaderBorderSize = 1.0!
        Me.SfPanel4.HeaderBorderTopLeftRadius = 16.0!
        Me.SfPanel4.HeaderBorderTopRightRadius = 16.0!
        Me.SfPanel4.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel4.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel4.HeaderFontShadow = False
        Me.SfPanel4.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel4.IsFixed = True
        Me.SfPanel4.Location = New System.Drawing.Point(0, 6)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(290, 369)
        Me.SfPanel4.TabIndex = 0
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel4"
        Me.SfPanel4.TitleText = "Check Valves on the Runset"
        '
        'lvZones
        '
        Me.lvZones.CheckBoxes = True
        Me.lvZones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvZones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvZones.GridLines = True
        Me.lvZones.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvZones.Location = New System.Drawing.Point(0, 34)
        Me.lvZones.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvZones.Name = "lvZones"
        Me.lvZones.Size = New System.Drawing.Size(290, 335)
        Me.lvZones.TabIndex = 0
        Me.lvZones.UseCompatibleStateImageBehavior = False
        Me.lvZones.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Zone"
        Me.ColumnHeader1.Width = 72
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Zone Flow"
        Me.ColumnHeader2.Width = 89
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnCancel)
        Me.Panel4.Controls.Add(Me.txtRunsetFlow)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.btnOk)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 375)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(290, 95)
        Me.Panel4.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(185, 58)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(101, 34)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'txtRunsetFlow
        '
        Me.txtRunsetFlow.BackColor = System.Drawing.Color.White
        Me.txtRunsetFlow.Location = New System.Drawing.Point(156, 4)
        Me.txtRunsetFlow.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtRunsetFlow.Name = "txtRunsetFlow"
        Me.txtRunsetFlow.ReadOnly = True
        Me.txtRunsetFlow.Size = New System.Drawing.Size(79, 23)
        Me.txtRunsetFlow.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(4, 6)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 25)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Total Runset Flow:"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(79, 58)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 34)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&OK"
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'CsRunsetEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(290, 470)
        Me.Controls.Add(Me.SfPanel4)
        Me.Controls.Add(Me.Panel4)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CsRunsetEditor"
        Me.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Runset Editor"
        Me.TopMost = True
        Me.SfPanel4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents lvZones As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtRunsetFlow As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
End Class
