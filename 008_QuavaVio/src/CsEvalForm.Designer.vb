<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsEvalForm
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
        Dim lvGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Pipe Disconnections", System.Windows.Forms.HorizontalAlignment.Left)
        Dim lvGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Symbol Disconnections", System.Windows.Forms.HorizontalAlignment.Left)
        Me.SfPanel1 = New SF_Panel.SFPanel()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.SfPanel3 = New SF_Panel.SFPanel()
        Me.lvMain = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.SfPanel4 = New SF_Panel.SFPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ixrorioHelp = New System.Windows.Forms.HelpProvider()
        Me.SfPanel3.SuspendLayout()
        Me.SfPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SfPanel1
        '
        Me.SfPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.None
        Me.SfPanel1.BodyBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.BodyBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.BodyBackgroundSolidColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SfPanel1.BodyBorderBottomLeftRadius = 16.0R
        Me.SfPanel1.BodyBorderBottomRightRadius = 16.0R
        Me.SfPanel1.BodyBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.BodyBorderSize = 0.0!
        Me.SfPanel1.BodyBorderTopLeftRadius = 0.0R
        Me.SfPanel1.BodyBorderTopRightRadius = 0.0R
        Me.SfPanel1.Collapsed = False
        Me.SfPanel1.HeaderBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.LinearGradiant
        Me.SfPanel1.HeaderBackgroundGradientEndColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundGradientStartColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.SfPanel1.HeaderBackgroundSolidColor = System.Drawing.SystemColors.Control
        Me.SfPanel1.HeaderBorderBottomLeftRadius = 3.0R
        Me.SfPanel1.HeaderBorderBottomRightRadius = 3.0R
        Me.SfPanel1.HeaderBorderColor = System.Drawing.Color.SteelBlue
        Me.SfPanel1.HeaderBorderSize = 1.0!
        Me.SfPanel1.HeaderBorderTopLeftRadius = 16.0R
        Me.SfPanel1.HeaderBorderTopRightRadius = 16.0R
        Me.SfPanel1.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel1.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel1.HeaderFontShadow = False
        Me.SfPanel1.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel1.IsFixed = False
        Me.SfPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel1.Name = "SfPanel1"
        Me.SfPanel1.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel1.Size = New System.Drawing.Size(360, 269)
        Me.SfPanel1.TabIndex = 0
        Me.SfPanel1.Tag = Nothing
        Me.SfPanel1.Text = "SfPanel1"
        Me.SfPanel1.TitleText = Nothing
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.None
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
        Me.SfPanel2.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel2.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel2.HeaderFontShadow = False
        Me.SfPanel2.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel2.IsFixed = False
        Me.SfPanel2.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(360, 269)
        Me.SfPanel2.TabIndex = 1
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = Nothing
        '
        'SfPanel3
        '
        Me.SfPanel3.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel3.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.None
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
        Me.SfPanel3.Controls.Add(Me.lvMain)
        Me.SfPanel3.Dock = System.Windows.Forms.DockStyle.Fill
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
        Me.SfPanel3.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SfPanel3.HeaderFontColor = System.Drawing.Color.White
        Me.SfPanel3.HeaderFontShadow = False
        Me.SfPanel3.HeaderTextPadding = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.SfPanel3.IsFixed = True
        Me.SfPanel3.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel3.Name = "SfPanel3"
        Me.SfPanel3.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel3.Size = New System.Drawing.Size(225, 293)
        Me.SfPanel3.TabIndex = 1
        Me.SfPanel3.Tag = Nothing
        Me.SfPanel3.Text = "SfPanel3"
        Me.SfPanel3.TitleText = "Disconnection Errors"
        '
        'lvMain
        '
        Me.lvMain.CheckBoxes = True
        Me.lvMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMain.FullRowSelect = True
        Me.lvMain.GridLines = True
        lvGroup1.Header = "Pipe Disconnections"
        lvGroup1.Name = "lvGroupPipe"
        lvGroup2.Header = "Symbol Disconnections"
        lvGroup2.Name = "lvGroupSymbol"
        Me.lvMain.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {lvGroup1, lvGroup2})
        Me.lvMain.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvMain.HideSelection = False
        Me.lvMain.Location = New System.Drawing.Point(0, 34)
        Me.lvMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvMain.MultiSelect = False
        Me.lvMain.Name = "lvMain"
        Me.lvMain.Size = New System.Drawing.Size(225, 259)
        Me.lvMain.TabIndex = 0
        Me.lvMain.UseCompatibleStateImageBehavior = False
        Me.lvMain.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 30
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "X"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Y"
        '
        'SfPanel4
        '
        Me.SfPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel4.BodyBackgroundBrushType = SF_Panel.SFPanel.BackgroundBrushType.None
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
        Me.SfPanel4.Controls.Add(Me.btnClose)
        Me.SfPanel4.Controls.Add(Me.Label1)
        Me.SfPanel4.Dock = System.Windows.Forms.DockStyle.Bottom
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
        Me.SfPanel4.IsFixed = False
        Me.SfPanel4.Location = New System.Drawing.Point(0, 293)
        Me.SfPanel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SfPanel4.Name = "SfPanel4"
        Me.SfPanel4.Padding = New System.Windows.Forms.Padding(0, 34, 0, 0)
        Me.SfPanel4.Size = New System.Drawing.Size(225, 172)
        Me.SfPanel4.TabIndex = 2
        Me.SfPanel4.Tag = Nothing
        Me.SfPanel4.Text = "SfPanel4"
        Me.SfPanel4.TitleText = "Error Information"
        '
        'btnClose
        '
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnClose.Location = New System.Drawing.Point(0, 141)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(225, 31)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(4, 34)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(220, 109)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select a error item to zoom and mark the error location.  Use the item checkboxes" & _
    " to check off errors so that you have a reference of what items you have fixed."
        '
        'ixrorioHelp
        '
        Me.ixrorioHelp.HelpNamespace = ""
        '
        'CsEvalForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(225, 465)
        Me.Controls.Add(Me.SfPanel3)
        Me.Controls.Add(Me.SfPanel4)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.SfPanel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(243, 1268)
        Me.MinimumSize = New System.Drawing.Size(243, 408)
        Me.Name = "CsEvalForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.SfPanel3.ResumeLayout(False)
        Me.SfPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SfPanel1 As SF_Panel.SFPanel
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents SfPanel3 As SF_Panel.SFPanel
    Friend WithEvents lvMain As System.Windows.Forms.ListView
    Friend WithEvents SfPanel4 As SF_Panel.SFPanel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ixrorioHelp As System.Windows.Forms.HelpProvider
End Class
