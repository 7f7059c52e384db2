<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IcReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IcReport))
        Me.sfPanelSchedulingOptions = New SF_Panel.SFPanel()
        Me.btnSchCalculate = New System.Windows.Forms.Button()
        Me.chkShowSeconds = New System.Windows.Forms.CheckBox()
        Me.chkShowDetails = New System.Windows.Forms.CheckBox()
        Me.cmbSortType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.sfPanelReport = New SF_Panel.SFPanel()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.wbMain = New System.Windows.Forms.WebBrowser()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.sfPanelSchedulingOptions.SuspendLayout()
        Me.sfPanelReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'sfPanelSchedulingOptions
        '
        Me.sfPanelSchedulingOptions.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelSchedulingOptions.Collapsed = False
        Me.sfPanelSchedulingOptions.Controls.Add(Me.btnSchCalculate)
        Me.sfPanelSchedulingOptions.Controls.Add(Me.chkShowSeconds)
        Me.sfPanelSchedulingOptions.Controls.Add(Me.chkShowDetails)
        Me.sfPanelSchedulingOptions.Controls.Add(Me.cmbSortType)
        Me.sfPanelSchedulingOptions.Controls.Add(Me.Label1)
        Me.sfPanelSchedulingOptions.Controls.Add(Me.cmbReportType)
        Me.sfPanelSchedulingOptions.Controls.Add(Me.Label31)
        Me.sfPanelSchedulingOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.sfPanelSchedulingOptions.IsFixed = False
        Me.sfPanelSchedulingOptions.Location = New System.Drawing.Point(0, 0)
        Me.sfPanelSchedulingOptions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.sfPanelSchedulingOptions.Name = "sfPanelSchedulingOptions"
        Me.sfPanelSchedulingOptions.Padding = New System.Windows.Forms.Padding(0, 38, 0, 0)
        Me.sfPanelSchedulingOptions.Size = New System.Drawing.Size(1176, 171)
        Me.sfPanelSchedulingOptions.TabIndex = 1
        Me.sfPanelSchedulingOptions.Tag = Nothing
        Me.sfPanelSchedulingOptions.Text = "SfPanel1"
        Me.sfPanelSchedulingOptions.TitleText = "Scheduling Report Settings"
        '
        'btnSchCalculate
        '
        Me.btnSchCalculate.Location = New System.Drawing.Point(160, 126)
        Me.btnSchCalculate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSchCalculate.Name = "btnSchCalculate"
        Me.btnSchCalculate.Size = New System.Drawing.Size(200, 35)
        Me.btnSchCalculate.TabIndex = 30
        Me.btnSchCalculate.Text = "&Calculate"
        Me.btnSchCalculate.UseVisualStyleBackColor = True
        '
        'chkShowSeconds
        '
        Me.chkShowSeconds.AutoSize = True
        Me.chkShowSeconds.Location = New System.Drawing.Point(648, 85)
        Me.chkShowSeconds.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkShowSeconds.Name = "chkShowSeconds"
        Me.chkShowSeconds.Size = New System.Drawing.Size(131, 24)
        Me.chkShowSeconds.TabIndex = 29
        Me.chkShowSeconds.Text = "Show MM:SS"
        Me.chkShowSeconds.UseVisualStyleBackColor = True
        '
        'chkShowDetails
        '
        Me.chkShowDetails.AutoSize = True
        Me.chkShowDetails.Location = New System.Drawing.Point(648, 45)
        Me.chkShowDetails.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkShowDetails.Name = "chkShowDetails"
        Me.chkShowDetails.Size = New System.Drawing.Size(195, 24)
        Me.chkShowDetails.TabIndex = 28
        Me.chkShowDetails.Text = "Show Detailed Report "
        Me.chkShowDetails.UseVisualStyleBackColor = True
        '
        'cmbSortType
        '
        Me.cmbSortType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortType.FormattingEnabled = True
        Me.cmbSortType.Items.AddRange(New Object() {"Program", "Station"})
        Me.cmbSortType.Location = New System.Drawing.Point(166, 82)
        Me.cmbSortType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmbSortType.Name = "cmbSortType"
        Me.cmbSortType.Size = New System.Drawing.Size(192, 28)
        Me.cmbSortType.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 80)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 31)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Sort Stations By:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbReportType
        '
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Items.AddRange(New Object() {"Schedule  - Adjusted to match the controller", "Schedule  - NOT adjusted to match the controller", "Controller/Station Information"})
        Me.cmbReportType.Location = New System.Drawing.Point(166, 40)
        Me.cmbReportType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(422, 28)
        Me.cmbReportType.TabIndex = 24
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(4, 40)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(204, 31)
        Me.Label31.TabIndex = 23
        Me.Label31.Text = "Report Type:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sfPanelReport
        '
        Me.sfPanelReport.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelReport.Collapsed = False
        Me.sfPanelReport.Controls.Add(Me.btnPrint)
        Me.sfPanelReport.Controls.Add(Me.btnExport)
        Me.sfPanelReport.Controls.Add(Me.wbMain)
        Me.sfPanelReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfPanelReport.IsFixed = True
        Me.sfPanelReport.Location = New System.Drawing.Point(0, 171)
        Me.sfPanelReport.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.sfPanelReport.Name = "sfPanelReport"
        Me.sfPanelReport.Padding = New System.Windows.Forms.Padding(0, 38, 0, 0)
        Me.sfPanelReport.Size = New System.Drawing.Size(1176, 697)
        Me.sfPanelReport.TabIndex = 2
        Me.sfPanelReport.Tag = Nothing
        Me.sfPanelReport.Text = "SfPanel1"
        Me.sfPanelReport.TitleText = Nothing
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(1036, 0)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(112, 31)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Location = New System.Drawing.Point(915, 0)
        Me.btnExport.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(112, 31)
        Me.btnExport.TabIndex = 1
        Me.btnExport.Text = "Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'wbMain
        '
        Me.wbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbMain.Location = New System.Drawing.Point(0, 38)
        Me.wbMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.wbMain.MinimumSize = New System.Drawing.Size(30, 31)
        Me.wbMain.Name = "wbMain"
        Me.wbMain.Size = New System.Drawing.Size(1176, 659)
        Me.wbMain.TabIndex = 0
        '
        'IcReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1176, 868)
        Me.Controls.Add(Me.sfPanelReport)
        Me.Controls.Add(Me.sfPanelSchedulingOptions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimumSize = New System.Drawing.Size(949, 708)
        Me.Name = "IcReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.sfPanelSchedulingOptions.ResumeLayout(False)
        Me.sfPanelSchedulingOptions.PerformLayout()
        Me.sfPanelReport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents sfPanelSchedulingOptions As SF_Panel.SFPanel
    Friend WithEvents sfPanelReport As SF_Panel.SFPanel
    Friend WithEvents cmbReportType As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cmbSortType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkShowSeconds As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetails As System.Windows.Forms.CheckBox
    Friend WithEvents btnSchCalculate As System.Windows.Forms.Button
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents wbMain As System.Windows.Forms.WebBrowser
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
