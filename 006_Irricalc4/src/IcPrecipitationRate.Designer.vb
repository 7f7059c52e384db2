<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IcPrecipitationRate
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbPrecipType = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.panelTriangularSquare = New System.Windows.Forms.Panel()
        Me.txtPR = New System.Windows.Forms.TextBox()
        Me.lblPR = New System.Windows.Forms.Label()
        Me.txtTF = New System.Windows.Forms.TextBox()
        Me.txtTA = New System.Windows.Forms.TextBox()
        Me.txtSBR = New System.Windows.Forms.TextBox()
        Me.lblTF = New System.Windows.Forms.Label()
        Me.lblSBR = New System.Windows.Forms.Label()
        Me.lblTA = New System.Windows.Forms.Label()
        Me.txtSAPR = New System.Windows.Forms.TextBox()
        Me.lblSAPR = New System.Windows.Forms.Label()
        Me.txtFFCS = New System.Windows.Forms.TextBox()
        Me.txtSBS = New System.Windows.Forms.TextBox()
        Me.lblFFCS = New System.Windows.Forms.Label()
        Me.lblSBS = New System.Windows.Forms.Label()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.panelTriangularSquare.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 238)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(298, 36)
        Me.Panel1.TabIndex = 23
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(220, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(139, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cmbPrecipType
        '
        Me.cmbPrecipType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrecipType.FormattingEnabled = True
        Me.cmbPrecipType.Items.AddRange(New Object() {"Triangular", "Square", "Rectangular", "Single Row", "Total Area"})
        Me.cmbPrecipType.Location = New System.Drawing.Point(169, 3)
        Me.cmbPrecipType.Name = "cmbPrecipType"
        Me.cmbPrecipType.Size = New System.Drawing.Size(112, 27)
        Me.cmbPrecipType.TabIndex = 0
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(3, 3)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(136, 22)
        Me.Label33.TabIndex = 27
        Me.Label33.Text = "Precipitation Rate Type:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmbPrecipType)
        Me.Panel2.Controls.Add(Me.Label33)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(298, 31)
        Me.Panel2.TabIndex = 31
        '
        'panelTriangularSquare
        '
        Me.panelTriangularSquare.AutoScroll = True
        Me.panelTriangularSquare.Controls.Add(Me.txtPR)
        Me.panelTriangularSquare.Controls.Add(Me.lblPR)
        Me.panelTriangularSquare.Controls.Add(Me.txtTF)
        Me.panelTriangularSquare.Controls.Add(Me.txtTA)
        Me.panelTriangularSquare.Controls.Add(Me.txtSBR)
        Me.panelTriangularSquare.Controls.Add(Me.lblTF)
        Me.panelTriangularSquare.Controls.Add(Me.lblSBR)
        Me.panelTriangularSquare.Controls.Add(Me.lblTA)
        Me.panelTriangularSquare.Controls.Add(Me.txtSAPR)
        Me.panelTriangularSquare.Controls.Add(Me.lblSAPR)
        Me.panelTriangularSquare.Controls.Add(Me.txtFFCS)
        Me.panelTriangularSquare.Controls.Add(Me.txtSBS)
        Me.panelTriangularSquare.Controls.Add(Me.lblFFCS)
        Me.panelTriangularSquare.Controls.Add(Me.lblSBS)
        Me.panelTriangularSquare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTriangularSquare.Location = New System.Drawing.Point(0, 31)
        Me.panelTriangularSquare.Name = "panelTriangularSquare"
        Me.panelTriangularSquare.Size = New System.Drawing.Size(298, 207)
        Me.panelTriangularSquare.TabIndex = 32
        '
        'txtPR
        '
        Me.txtPR.Location = New System.Drawing.Point(231, 162)
        Me.txtPR.Name = "txtPR"
        Me.txtPR.ReadOnly = True
        Me.txtPR.Size = New System.Drawing.Size(50, 26)
        Me.txtPR.TabIndex = 30
        '
        'lblPR
        '
        Me.lblPR.Location = New System.Drawing.Point(3, 161)
        Me.lblPR.Name = "lblPR"
        Me.lblPR.Size = New System.Drawing.Size(205, 22)
        Me.lblPR.TabIndex = 29
        Me.lblPR.Text = "Precipitation Rate:"
        Me.lblPR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTF
        '
        Me.txtTF.Location = New System.Drawing.Point(231, 110)
        Me.txtTF.Name = "txtTF"
        Me.txtTF.Size = New System.Drawing.Size(50, 26)
        Me.txtTF.TabIndex = 5
        '
        'txtTA
        '
        Me.txtTA.Location = New System.Drawing.Point(231, 136)
        Me.txtTA.Name = "txtTA"
        Me.txtTA.Size = New System.Drawing.Size(50, 26)
        Me.txtTA.TabIndex = 6
        '
        'txtSBR
        '
        Me.txtSBR.Location = New System.Drawing.Point(231, 58)
        Me.txtSBR.Name = "txtSBR"
        Me.txtSBR.Size = New System.Drawing.Size(50, 26)
        Me.txtSBR.TabIndex = 3
        '
        'lblTF
        '
        Me.lblTF.Location = New System.Drawing.Point(3, 109)
        Me.lblTF.Name = "lblTF"
        Me.lblTF.Size = New System.Drawing.Size(205, 22)
        Me.lblTF.TabIndex = 31
        Me.lblTF.Text = "Total Flow of Control Valve"
        Me.lblTF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSBR
        '
        Me.lblSBR.Location = New System.Drawing.Point(3, 57)
        Me.lblSBR.Name = "lblSBR"
        Me.lblSBR.Size = New System.Drawing.Size(205, 22)
        Me.lblSBR.TabIndex = 29
        Me.lblSBR.Text = "Spacing Between Rows:"
        Me.lblSBR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTA
        '
        Me.lblTA.Location = New System.Drawing.Point(3, 135)
        Me.lblTA.Name = "lblTA"
        Me.lblTA.Size = New System.Drawing.Size(205, 22)
        Me.lblTA.TabIndex = 29
        Me.lblTA.Text = "Total Irrigated Area:"
        Me.lblTA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSAPR
        '
        Me.txtSAPR.Location = New System.Drawing.Point(231, 84)
        Me.txtSAPR.Name = "txtSAPR"
        Me.txtSAPR.Size = New System.Drawing.Size(50, 26)
        Me.txtSAPR.TabIndex = 4
        '
        'lblSAPR
        '
        Me.lblSAPR.Location = New System.Drawing.Point(3, 83)
        Me.lblSAPR.Name = "lblSAPR"
        Me.lblSAPR.Size = New System.Drawing.Size(205, 22)
        Me.lblSAPR.TabIndex = 29
        Me.lblSAPR.Text = "Sprinkler Arc Pattern Radius:"
        Me.lblSAPR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFFCS
        '
        Me.txtFFCS.Location = New System.Drawing.Point(231, 6)
        Me.txtFFCS.Name = "txtFFCS"
        Me.txtFFCS.Size = New System.Drawing.Size(50, 26)
        Me.txtFFCS.TabIndex = 1
        '
        'txtSBS
        '
        Me.txtSBS.Location = New System.Drawing.Point(231, 32)
        Me.txtSBS.Name = "txtSBS"
        Me.txtSBS.Size = New System.Drawing.Size(50, 26)
        Me.txtSBS.TabIndex = 2
        '
        'lblFFCS
        '
        Me.lblFFCS.Location = New System.Drawing.Point(3, 5)
        Me.lblFFCS.Name = "lblFFCS"
        Me.lblFFCS.Size = New System.Drawing.Size(205, 22)
        Me.lblFFCS.TabIndex = 31
        Me.lblFFCS.Text = "Flow of a Full Circle Sprinkler:"
        Me.lblFFCS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSBS
        '
        Me.lblSBS.Location = New System.Drawing.Point(3, 31)
        Me.lblSBS.Name = "lblSBS"
        Me.lblSBS.Size = New System.Drawing.Size(205, 22)
        Me.lblSBS.TabIndex = 29
        Me.lblSBS.Text = "Spacing Between Sprinklers"
        Me.lblSBS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IcPrecipitationRate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(298, 274)
        Me.Controls.Add(Me.panelTriangularSquare)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "IcPrecipitationRate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Precipitation Rate Calulator"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.panelTriangularSquare.ResumeLayout(False)
        Me.panelTriangularSquare.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbPrecipType As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents panelTriangularSquare As System.Windows.Forms.Panel
    Friend WithEvents txtFFCS As System.Windows.Forms.TextBox
    Friend WithEvents txtSBS As System.Windows.Forms.TextBox
    Friend WithEvents lblFFCS As System.Windows.Forms.Label
    Friend WithEvents lblSBS As System.Windows.Forms.Label
    Friend WithEvents txtSBR As System.Windows.Forms.TextBox
    Friend WithEvents lblSBR As System.Windows.Forms.Label
    Friend WithEvents txtPR As System.Windows.Forms.TextBox
    Friend WithEvents lblPR As System.Windows.Forms.Label
    Friend WithEvents txtSAPR As System.Windows.Forms.TextBox
    Friend WithEvents lblSAPR As System.Windows.Forms.Label
    Friend WithEvents txtTF As System.Windows.Forms.TextBox
    Friend WithEvents txtTA As System.Windows.Forms.TextBox
    Friend WithEvents lblTF As System.Windows.Forms.Label
    Friend WithEvents lblTA As System.Windows.Forms.Label
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
End Class
