<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsWaterSourceForm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbMeter = New System.Windows.Forms.ComboBox()
        Me.lblPressure = New System.Windows.Forms.Label()
        Me.txtPressure = New System.Windows.Forms.TextBox()
        Me.lblFlow = New System.Windows.Forms.Label()
        Me.txtFlow = New System.Windows.Forms.TextBox()
        Me.lblElevation = New System.Windows.Forms.Label()
        Me.txtElevation = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbServicePipe = New System.Windows.Forms.ComboBox()
        Me.lblServiceLength = New System.Windows.Forms.Label()
        Me.txtServiceLength = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.symbolBrowser = New QuavaVio.CsSymbolBrowser()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "Type:"
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 18)
        Me.Label1.TabIndex = 0
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Items.AddRange(New Object() {"Meter", "Pump"})
        Me.cmbType.Location = New System.Drawing.Point(160, 8)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(180, 22)
        Me.cmbType.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Text = "Meter:"
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 18)
        Me.Label2.TabIndex = 2
        '
        'cmbMeter
        '
        Me.cmbMeter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeter.DisplayMember = "Text"
        Me.cmbMeter.ValueMember = "Value"
        Me.cmbMeter.Location = New System.Drawing.Point(160, 36)
        Me.cmbMeter.Name = "cmbMeter"
        Me.cmbMeter.Size = New System.Drawing.Size(180, 22)
        Me.cmbMeter.TabIndex = 3
        '
        'lblPressure
        '
        Me.lblPressure.Text = "Pressure:"
        Me.lblPressure.Location = New System.Drawing.Point(8, 68)
        Me.lblPressure.Name = "lblPressure"
        Me.lblPressure.Size = New System.Drawing.Size(150, 18)
        Me.lblPressure.TabIndex = 4
        '
        'txtPressure
        '
        Me.txtPressure.Text = "0"
        Me.txtPressure.Location = New System.Drawing.Point(160, 64)
        Me.txtPressure.Name = "txtPressure"
        Me.txtPressure.Size = New System.Drawing.Size(180, 20)
        Me.txtPressure.TabIndex = 5
        '
        'lblFlow
        '
        Me.lblFlow.Text = "Available Flow:"
        Me.lblFlow.Location = New System.Drawing.Point(8, 96)
        Me.lblFlow.Name = "lblFlow"
        Me.lblFlow.Size = New System.Drawing.Size(150, 18)
        Me.lblFlow.TabIndex = 6
        '
        'txtFlow
        '
        Me.txtFlow.Text = "0"
        Me.txtFlow.Location = New System.Drawing.Point(160, 92)
        Me.txtFlow.Name = "txtFlow"
        Me.txtFlow.Size = New System.Drawing.Size(180, 20)
        Me.txtFlow.TabIndex = 7
        '
        'lblElevation
        '
        Me.lblElevation.Text = "Elevation:"
        Me.lblElevation.Location = New System.Drawing.Point(8, 124)
        Me.lblElevation.Name = "lblElevation"
        Me.lblElevation.Size = New System.Drawing.Size(150, 18)
        Me.lblElevation.TabIndex = 8
        '
        'txtElevation
        '
        Me.txtElevation.Text = "0"
        Me.txtElevation.Location = New System.Drawing.Point(160, 120)
        Me.txtElevation.Name = "txtElevation"
        Me.txtElevation.Size = New System.Drawing.Size(180, 20)
        Me.txtElevation.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Text = "Service Line:"
        Me.Label3.Location = New System.Drawing.Point(8, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 18)
        Me.Label3.TabIndex = 10
        '
        'cmbServicePipe
        '
        Me.cmbServicePipe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServicePipe.DisplayMember = "Text"
        Me.cmbServicePipe.ValueMember = "Value"
        Me.cmbServicePipe.Location = New System.Drawing.Point(160, 148)
        Me.cmbServicePipe.Name = "cmbServicePipe"
        Me.cmbServicePipe.Size = New System.Drawing.Size(180, 22)
        Me.cmbServicePipe.TabIndex = 11
        '
        'lblServiceLength
        '
        Me.lblServiceLength.Text = "Service Line Length:"
        Me.lblServiceLength.Location = New System.Drawing.Point(8, 180)
        Me.lblServiceLength.Name = "lblServiceLength"
        Me.lblServiceLength.Size = New System.Drawing.Size(150, 18)
        Me.lblServiceLength.TabIndex = 12
        '
        'txtServiceLength
        '
        Me.txtServiceLength.Text = "0"
        Me.txtServiceLength.Location = New System.Drawing.Point(160, 176)
        Me.txtServiceLength.Name = "txtServiceLength"
        Me.txtServiceLength.Size = New System.Drawing.Size(180, 20)
        Me.txtServiceLength.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.Text = "Symbol:"
        Me.Label4.Location = New System.Drawing.Point(8, 208)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 18)
        Me.Label4.TabIndex = 14
        '
        'symbolBrowser
        '
        Me.symbolBrowser.Symbol = ""
        Me.symbolBrowser.SymbolPath = ""
        Me.symbolBrowser.Location = New System.Drawing.Point(70, 206)
        Me.symbolBrowser.Name = "symbolBrowser"
        Me.symbolBrowser.Size = New System.Drawing.Size(120, 90)
        Me.symbolBrowser.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.Text = "Color:"
        Me.Label5.Location = New System.Drawing.Point(200, 208)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 18)
        Me.Label5.TabIndex = 16
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Location = New System.Drawing.Point(250, 206)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(60, 22)
        Me.lblColor.TabIndex = 17
        '
        'btnOk
        '
        Me.btnOk.Text = "&OK"
        Me.btnOk.Location = New System.Drawing.Point(174, 308)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 28)
        Me.btnOk.TabIndex = 18
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Text = "&Close"
        Me.btnClose.Location = New System.Drawing.Point(260, 308)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 28)
        Me.btnClose.TabIndex = 19
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsWaterSourceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(350, 344)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbMeter)
        Me.Controls.Add(Me.lblPressure)
        Me.Controls.Add(Me.txtPressure)
        Me.Controls.Add(Me.lblFlow)
        Me.Controls.Add(Me.txtFlow)
        Me.Controls.Add(Me.lblElevation)
        Me.Controls.Add(Me.txtElevation)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbServicePipe)
        Me.Controls.Add(Me.lblServiceLength)
        Me.Controls.Add(Me.txtServiceLength)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.symbolBrowser)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "CsWaterSourceForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Water Sources"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbMeter As System.Windows.Forms.ComboBox
    Friend WithEvents lblPressure As System.Windows.Forms.Label
    Friend WithEvents txtPressure As System.Windows.Forms.TextBox
    Friend WithEvents lblFlow As System.Windows.Forms.Label
    Friend WithEvents txtFlow As System.Windows.Forms.TextBox
    Friend WithEvents lblElevation As System.Windows.Forms.Label
    Friend WithEvents txtElevation As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbServicePipe As System.Windows.Forms.ComboBox
    Friend WithEvents lblServiceLength As System.Windows.Forms.Label
    Friend WithEvents txtServiceLength As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents symbolBrowser As QuavaVio.CsSymbolBrowser
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
