<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IcEtoDatabase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IcEtoDatabase))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.sfPanelData = New SF_Panel.SFPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtEto0 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.lblAnnualEto = New System.Windows.Forms.Label()
        Me.txtEto1 = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtEto11 = New System.Windows.Forms.TextBox()
        Me.txtEto2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.txtEto10 = New System.Windows.Forms.TextBox()
        Me.txtEto3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtEto9 = New System.Windows.Forms.TextBox()
        Me.txtEto4 = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtEto8 = New System.Windows.Forms.TextBox()
        Me.txtEto5 = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.txtEto7 = New System.Windows.Forms.TextBox()
        Me.txtEto6 = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.SfPanel2 = New SF_Panel.SFPanel()
        Me.btnDeleteLocation = New System.Windows.Forms.Button()
        Me.btnAddLocation = New System.Windows.Forms.Button()
        Me.btnDeleteArea = New System.Windows.Forms.Button()
        Me.btnAddArea = New System.Windows.Forms.Button()
        Me.tvMain = New System.Windows.Forms.TreeView()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.sfPanelData.SuspendLayout()
        Me.SfPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(638, 512)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 35)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(516, 512)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(112, 35)
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(343, 0)
        Me.Splitter1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 552)
        Me.Splitter1.TabIndex = 103
        Me.Splitter1.TabStop = False
        '
        'sfPanelData
        '
        Me.sfPanelData.BackColor = System.Drawing.SystemColors.Control
        Me.sfPanelData.Collapsed = False
        Me.sfPanelData.Controls.Add(Me.Button1)
        Me.sfPanelData.Controls.Add(Me.Label73)
        Me.sfPanelData.Controls.Add(Me.txtEto0)
        Me.sfPanelData.Controls.Add(Me.Label72)
        Me.sfPanelData.Controls.Add(Me.lblAnnualEto)
        Me.sfPanelData.Controls.Add(Me.txtEto1)
        Me.sfPanelData.Controls.Add(Me.Label76)
        Me.sfPanelData.Controls.Add(Me.Label71)
        Me.sfPanelData.Controls.Add(Me.txtEto11)
        Me.sfPanelData.Controls.Add(Me.txtEto2)
        Me.sfPanelData.Controls.Add(Me.Label4)
        Me.sfPanelData.Controls.Add(Me.Label70)
        Me.sfPanelData.Controls.Add(Me.txtEto10)
        Me.sfPanelData.Controls.Add(Me.txtEto3)
        Me.sfPanelData.Controls.Add(Me.Label5)
        Me.sfPanelData.Controls.Add(Me.Label69)
        Me.sfPanelData.Controls.Add(Me.txtEto9)
        Me.sfPanelData.Controls.Add(Me.txtEto4)
        Me.sfPanelData.Controls.Add(Me.Label64)
        Me.sfPanelData.Controls.Add(Me.Label68)
        Me.sfPanelData.Controls.Add(Me.txtEto8)
        Me.sfPanelData.Controls.Add(Me.txtEto5)
        Me.sfPanelData.Controls.Add(Me.Label65)
        Me.sfPanelData.Controls.Add(Me.Label67)
        Me.sfPanelData.Controls.Add(Me.txtEto7)
        Me.sfPanelData.Controls.Add(Me.txtEto6)
        Me.sfPanelData.Controls.Add(Me.Label66)
        Me.sfPanelData.Dock = System.Windows.Forms.DockStyle.Right
        Me.sfPanelData.Enabled = False
        Me.sfPanelData.IsFixed = True
        Me.sfPanelData.Location = New System.Drawing.Point(351, 0)
        Me.sfPanelData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.sfPanelData.Name = "sfPanelData"
        Me.sfPanelData.Padding = New System.Windows.Forms.Padding(8, 38, 0, 0)
        Me.sfPanelData.Size = New System.Drawing.Size(402, 552)
        Me.sfPanelData.TabIndex = 104
        Me.sfPanelData.Tag = Nothing
        Me.sfPanelData.Text = "SfPanel1"
        Me.sfPanelData.TitleText = "ETo Data"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(22, 512)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 35)
        Me.Button1.TabIndex = 106
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.LightBlue
        Me.Label73.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label73.Location = New System.Drawing.Point(4, 38)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(65, 30)
        Me.Label73.TabIndex = 67
        Me.Label73.Text = "Jan"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEto0
        '
        Me.txtEto0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto0.Location = New System.Drawing.Point(4, 68)
        Me.txtEto0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto0.Name = "txtEto0"
        Me.txtEto0.Size = New System.Drawing.Size(65, 26)
        Me.txtEto0.TabIndex = 1
        Me.txtEto0.Tag = "0"
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.Color.LightBlue
        Me.Label72.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label72.Location = New System.Drawing.Point(69, 38)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(65, 30)
        Me.Label72.TabIndex = 69
        Me.Label72.Text = "Feb"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAnnualEto
        '
        Me.lblAnnualEto.BackColor = System.Drawing.Color.Transparent
        Me.lblAnnualEto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAnnualEto.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnnualEto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnnualEto.Location = New System.Drawing.Point(268, 168)
        Me.lblAnnualEto.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnnualEto.Name = "lblAnnualEto"
        Me.lblAnnualEto.Size = New System.Drawing.Size(124, 30)
        Me.lblAnnualEto.TabIndex = 98
        Me.lblAnnualEto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEto1
        '
        Me.txtEto1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto1.Location = New System.Drawing.Point(69, 68)
        Me.txtEto1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto1.Name = "txtEto1"
        Me.txtEto1.Size = New System.Drawing.Size(65, 26)
        Me.txtEto1.TabIndex = 2
        Me.txtEto1.Tag = "1"
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label76.Location = New System.Drawing.Point(36, 168)
        Me.Label76.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(224, 31)
        Me.Label76.TabIndex = 97
        Me.Label76.Text = "Annual ETo Rate:"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.LightBlue
        Me.Label71.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label71.Location = New System.Drawing.Point(134, 38)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(65, 30)
        Me.Label71.TabIndex = 71
        Me.Label71.Text = "Mar"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEto11
        '
        Me.txtEto11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto11.Location = New System.Drawing.Point(327, 132)
        Me.txtEto11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto11.Name = "txtEto11"
        Me.txtEto11.Size = New System.Drawing.Size(65, 26)
        Me.txtEto11.TabIndex = 12
        Me.txtEto11.Tag = "11"
        '
        'txtEto2
        '
        Me.txtEto2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto2.Location = New System.Drawing.Point(134, 68)
        Me.txtEto2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto2.Name = "txtEto2"
        Me.txtEto2.Size = New System.Drawing.Size(65, 26)
        Me.txtEto2.TabIndex = 3
        Me.txtEto2.Tag = "2"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.LightBlue
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(327, 103)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 30)
        Me.Label4.TabIndex = 95
        Me.Label4.Text = "Dec"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.LightBlue
        Me.Label70.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label70.Location = New System.Drawing.Point(198, 38)
        Me.Label70.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(65, 30)
        Me.Label70.TabIndex = 73
        Me.Label70.Text = "Apr"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEto10
        '
        Me.txtEto10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto10.Location = New System.Drawing.Point(262, 132)
        Me.txtEto10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto10.Name = "txtEto10"
        Me.txtEto10.Size = New System.Drawing.Size(65, 26)
        Me.txtEto10.TabIndex = 11
        Me.txtEto10.Tag = "10"
        '
        'txtEto3
        '
        Me.txtEto3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto3.Location = New System.Drawing.Point(198, 68)
        Me.txtEto3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto3.Name = "txtEto3"
        Me.txtEto3.Size = New System.Drawing.Size(65, 26)
        Me.txtEto3.TabIndex = 4
        Me.txtEto3.Tag = "3"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.LightBlue
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(262, 103)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 30)
        Me.Label5.TabIndex = 93
        Me.Label5.Text = "Nov"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.LightBlue
        Me.Label69.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label69.Location = New System.Drawing.Point(262, 38)
        Me.Label69.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(65, 30)
        Me.Label69.TabIndex = 75
        Me.Label69.Text = "May"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEto9
        '
        Me.txtEto9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto9.Location = New System.Drawing.Point(198, 132)
        Me.txtEto9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto9.Name = "txtEto9"
        Me.txtEto9.Size = New System.Drawing.Size(65, 26)
        Me.txtEto9.TabIndex = 10
        Me.txtEto9.Tag = "9"
        '
        'txtEto4
        '
        Me.txtEto4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto4.Location = New System.Drawing.Point(262, 68)
        Me.txtEto4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto4.Name = "txtEto4"
        Me.txtEto4.Size = New System.Drawing.Size(65, 26)
        Me.txtEto4.TabIndex = 5
        Me.txtEto4.Tag = "4"
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.LightBlue
        Me.Label64.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label64.Location = New System.Drawing.Point(198, 103)
        Me.Label64.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(65, 30)
        Me.Label64.TabIndex = 91
        Me.Label64.Text = "Oct"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.LightBlue
        Me.Label68.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label68.Location = New System.Drawing.Point(327, 38)
        Me.Label68.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(65, 30)
        Me.Label68.TabIndex = 77
        Me.Label68.Text = "Jun"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEto8
        '
        Me.txtEto8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto8.Location = New System.Drawing.Point(134, 132)
        Me.txtEto8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto8.Name = "txtEto8"
        Me.txtEto8.Size = New System.Drawing.Size(65, 26)
        Me.txtEto8.TabIndex = 9
        Me.txtEto8.Tag = "8"
        '
        'txtEto5
        '
        Me.txtEto5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto5.Location = New System.Drawing.Point(327, 68)
        Me.txtEto5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto5.Name = "txtEto5"
        Me.txtEto5.Size = New System.Drawing.Size(65, 26)
        Me.txtEto5.TabIndex = 6
        Me.txtEto5.Tag = "5"
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.LightBlue
        Me.Label65.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label65.Location = New System.Drawing.Point(134, 103)
        Me.Label65.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(65, 30)
        Me.Label65.TabIndex = 89
        Me.Label65.Text = "Sep"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.LightBlue
        Me.Label67.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label67.Location = New System.Drawing.Point(4, 103)
        Me.Label67.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(65, 30)
        Me.Label67.TabIndex = 85
        Me.Label67.Text = "Jul"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEto7
        '
        Me.txtEto7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto7.Location = New System.Drawing.Point(69, 132)
        Me.txtEto7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto7.Name = "txtEto7"
        Me.txtEto7.Size = New System.Drawing.Size(65, 26)
        Me.txtEto7.TabIndex = 8
        Me.txtEto7.Tag = "7"
        '
        'txtEto6
        '
        Me.txtEto6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEto6.Location = New System.Drawing.Point(4, 132)
        Me.txtEto6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtEto6.Name = "txtEto6"
        Me.txtEto6.Size = New System.Drawing.Size(65, 26)
        Me.txtEto6.TabIndex = 7
        Me.txtEto6.Tag = "6"
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.LightBlue
        Me.Label66.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label66.Location = New System.Drawing.Point(69, 103)
        Me.Label66.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(65, 30)
        Me.Label66.TabIndex = 87
        Me.Label66.Text = "Aug"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SfPanel2
        '
        Me.SfPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.SfPanel2.Collapsed = False
        Me.SfPanel2.Controls.Add(Me.btnDeleteLocation)
        Me.SfPanel2.Controls.Add(Me.btnAddLocation)
        Me.SfPanel2.Controls.Add(Me.btnDeleteArea)
        Me.SfPanel2.Controls.Add(Me.btnAddArea)
        Me.SfPanel2.Controls.Add(Me.tvMain)
        Me.SfPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SfPanel2.IsFixed = True
        Me.SfPanel2.Location = New System.Drawing.Point(0, 0)
        Me.SfPanel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SfPanel2.Name = "SfPanel2"
        Me.SfPanel2.Padding = New System.Windows.Forms.Padding(0, 38, 0, 0)
        Me.SfPanel2.Size = New System.Drawing.Size(343, 552)
        Me.SfPanel2.TabIndex = 105
        Me.SfPanel2.Tag = Nothing
        Me.SfPanel2.Text = "SfPanel2"
        Me.SfPanel2.TitleText = "Locations"
        '
        'btnDeleteLocation
        '
        Me.btnDeleteLocation.Enabled = False
        Me.btnDeleteLocation.Image = CType(resources.GetObject("btnDeleteLocation.Image"), System.Drawing.Image)
        Me.btnDeleteLocation.Location = New System.Drawing.Point(285, 2)
        Me.btnDeleteLocation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnDeleteLocation.Name = "btnDeleteLocation"
        Me.btnDeleteLocation.Size = New System.Drawing.Size(32, 28)
        Me.btnDeleteLocation.TabIndex = 307
        Me.btnDeleteLocation.UseVisualStyleBackColor = True
        '
        'btnAddLocation
        '
        Me.btnAddLocation.Enabled = False
        Me.btnAddLocation.Image = CType(resources.GetObject("btnAddLocation.Image"), System.Drawing.Image)
        Me.btnAddLocation.Location = New System.Drawing.Point(253, 2)
        Me.btnAddLocation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnAddLocation.Name = "btnAddLocation"
        Me.btnAddLocation.Size = New System.Drawing.Size(32, 28)
        Me.btnAddLocation.TabIndex = 306
        Me.btnAddLocation.UseVisualStyleBackColor = True
        '
        'btnDeleteArea
        '
        Me.btnDeleteArea.Enabled = False
        Me.btnDeleteArea.Image = CType(resources.GetObject("btnDeleteArea.Image"), System.Drawing.Image)
        Me.btnDeleteArea.Location = New System.Drawing.Point(214, 2)
        Me.btnDeleteArea.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnDeleteArea.Name = "btnDeleteArea"
        Me.btnDeleteArea.Size = New System.Drawing.Size(32, 28)
        Me.btnDeleteArea.TabIndex = 305
        Me.btnDeleteArea.UseVisualStyleBackColor = True
        '
        'btnAddArea
        '
        Me.btnAddArea.Image = CType(resources.GetObject("btnAddArea.Image"), System.Drawing.Image)
        Me.btnAddArea.Location = New System.Drawing.Point(182, 2)
        Me.btnAddArea.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnAddArea.Name = "btnAddArea"
        Me.btnAddArea.Size = New System.Drawing.Size(32, 28)
        Me.btnAddArea.TabIndex = 304
        Me.btnAddArea.UseVisualStyleBackColor = True
        '
        'tvMain
        '
        Me.tvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMain.FullRowSelect = True
        Me.tvMain.HideSelection = False
        Me.tvMain.LabelEdit = True
        Me.tvMain.Location = New System.Drawing.Point(0, 38)
        Me.tvMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tvMain.Name = "tvMain"
        Me.tvMain.Size = New System.Drawing.Size(343, 514)
        Me.tvMain.TabIndex = 0
        '
        'IcEtoDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(753, 552)
        Me.Controls.Add(Me.SfPanel2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.sfPanelData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IcEtoDatabase"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ETo Database"
        Me.TopMost = True
        Me.sfPanelData.ResumeLayout(False)
        Me.sfPanelData.PerformLayout()
        Me.SfPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents sfPanelData As SF_Panel.SFPanel
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents txtEto0 As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents lblAnnualEto As System.Windows.Forms.Label
    Friend WithEvents txtEto1 As System.Windows.Forms.TextBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents txtEto11 As System.Windows.Forms.TextBox
    Friend WithEvents txtEto2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtEto10 As System.Windows.Forms.TextBox
    Friend WithEvents txtEto3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents txtEto9 As System.Windows.Forms.TextBox
    Friend WithEvents txtEto4 As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents txtEto8 As System.Windows.Forms.TextBox
    Friend WithEvents txtEto5 As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents txtEto7 As System.Windows.Forms.TextBox
    Friend WithEvents txtEto6 As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents SfPanel2 As SF_Panel.SFPanel
    Friend WithEvents tvMain As System.Windows.Forms.TreeView
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents btnDeleteLocation As System.Windows.Forms.Button
    Friend WithEvents btnAddLocation As System.Windows.Forms.Button
    Friend WithEvents btnDeleteArea As System.Windows.Forms.Button
    Friend WithEvents btnAddArea As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
