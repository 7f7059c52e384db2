<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsDrawingFixer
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
        Me.lvAreas = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnOrigin = New System.Windows.Forms.Button()
        Me.SfPanel5 = New SF_Panel.SFPanel()
        Me.SfPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvAreas
        '
        Me.lvAreas.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvAreas.FullRowSelect = True
        Me.lvAreas.GridLines = True
        Me.lvAreas.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvAreas.Location = New System.Drawing.Point(0, 33)
        Me.lvAreas.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvAreas.MultiSelect = False
        Me.lvAreas.Name = "lvAreas"
        Me.lvAreas.Size = New System.Drawing.Size(379, 267)
        Me.lvAreas.TabIndex = 2
        Me.lvAreas.UseCompatibleStateImageBehavior = False
        Me.lvAreas.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "# Entities"
        Me.ColumnHeader2.Width = 128
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Location"
        Me.ColumnHeader3.Width = 191
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Size"
        Me.ColumnHeader4.Width = 178
        '
        'btnOrigin
        '
        Me.btnOrigin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnOrigin.Location = New System.Drawing.Point(0, 300)
        Me.btnOrigin.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOrigin.Name = "btnOrigin"
        Me.btnOrigin.Size = New System.Drawing.Size(379, 28)
        Me.btnOrigin.TabIndex = 100
        Me.btnOrigin.Text = "Move Drawing Origin Point"
        Me.btnOrigin.UseVisualStyleBackColor = True
        '
        'SfPanel5
        '
        Me.SfPanel5.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel5.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.SolidColor
        Me.SfPanel5.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel5.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel5.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel5.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel5.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel5.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.BodyBorderSize = 0.0!
        Me.SfPanel5.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel5.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel5.Collapsed = False
        Me.SfPanel5.Controls.Add(Me.lvAreas)
        Me.SfPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel5.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel5.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel5.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel5.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel5.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel5.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel5.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel5.HeaderBorderSize = 1.0!
        Me.SfPanel5.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel5.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel5.HeaderFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SfPanel5.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel5.HeaderFontShadow = False
        Me.SfPanel5.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel5.IsFixed = True
        Me.SfPanel5.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel5.Name = "SfPanel5"
        Me.SfPanel5.Padding = New System.Windows.Forms.Padding(0, 33, 0, 0)
        Me.SfPanel5.Size = New System.Drawing.Size(379, 300)
        Me.SfPanel5.TabIndex = 1
        Me.SfPanel5.Tag = Nothing
        Me.SfPanel5.Text = "SfPanel5"
        Me.SfPanel5.TitleText = "Select an area to zoom to its location"
        '
        'CsDrawingFixer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 328)
        Me.Controls.Add(Me.SfPanel5)
        Me.Controls.Add(Me.btnOrigin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(655, 1452)
        Me.MinimumSize = New System.Drawing.Size(389, 344)
        Me.Name = "CsDrawingFixer"
        Me.Text = "Drawing Fixer"
        Me.TopMost = True
        Me.SfPanel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvAreas As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnOrigin As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SfPanel5 As SF_Panel.SFPanel
End Class
