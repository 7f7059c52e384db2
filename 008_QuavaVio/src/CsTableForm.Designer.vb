<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsTableForm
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
        Me.cmbFont = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTextSize = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPadding = New System.Windows.Forms.TextBox()
        Me.chkGrid = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTextColor = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblHeaderBackColor = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblHeaderTextColor = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblGridColor = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Font:"
        '
        'cmbFont
        '
        Me.cmbFont.FormattingEnabled = True
        Me.cmbFont.Location = New System.Drawing.Point(130, 10)
        Me.cmbFont.Name = "cmbFont"
        Me.cmbFont.Size = New System.Drawing.Size(190, 24)
        Me.cmbFont.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Text size:"
        '
        'txtTextSize
        '
        Me.txtTextSize.Location = New System.Drawing.Point(130, 42)
        Me.txtTextSize.Name = "txtTextSize"
        Me.txtTextSize.Size = New System.Drawing.Size(80, 22)
        Me.txtTextSize.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Padding (%):"
        '
        'txtPadding
        '
        Me.txtPadding.Location = New System.Drawing.Point(130, 72)
        Me.txtPadding.Name = "txtPadding"
        Me.txtPadding.Size = New System.Drawing.Size(80, 22)
        Me.txtPadding.TabIndex = 5
        '
        'chkGrid
        '
        Me.chkGrid.Location = New System.Drawing.Point(130, 102)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(150, 24)
        Me.chkGrid.TabIndex = 6
        Me.chkGrid.Text = "Grid lines"
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Text color:"
        '
        'lblTextColor
        '
        Me.lblTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTextColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTextColor.Location = New System.Drawing.Point(130, 132)
        Me.lblTextColor.Name = "lblTextColor"
        Me.lblTextColor.Size = New System.Drawing.Size(50, 22)
        Me.lblTextColor.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Header color:"
        '
        'lblHeaderBackColor
        '
        Me.lblHeaderBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeaderBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHeaderBackColor.Location = New System.Drawing.Point(130, 162)
        Me.lblHeaderBackColor.Name = "lblHeaderBackColor"
        Me.lblHeaderBackColor.Size = New System.Drawing.Size(50, 22)
        Me.lblHeaderBackColor.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 194)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Header text:"
        '
        'lblHeaderTextColor
        '
        Me.lblHeaderTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeaderTextColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHeaderTextColor.Location = New System.Drawing.Point(130, 192)
        Me.lblHeaderTextColor.Name = "lblHeaderTextColor"
        Me.lblHeaderTextColor.Size = New System.Drawing.Size(50, 22)
        Me.lblHeaderTextColor.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 224)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Grid color:"
        '
        'lblGridColor
        '
        Me.lblGridColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGridColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGridColor.Location = New System.Drawing.Point(130, 222)
        Me.lblGridColor.Name = "lblGridColor"
        Me.lblGridColor.Size = New System.Drawing.Size(50, 22)
        Me.lblGridColor.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 256)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 20)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Top left X, Y:"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(130, 254)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(90, 22)
        Me.txtX.TabIndex = 16
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(226, 254)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(90, 22)
        Me.txtY.TabIndex = 17
        '
        'btnInsert
        '
        Me.btnInsert.Location = New System.Drawing.Point(124, 292)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(94, 29)
        Me.btnInsert.TabIndex = 18
        Me.btnInsert.Text = "&Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(226, 292)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 29)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'CsTableForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(330, 330)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblGridColor)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblHeaderTextColor)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblHeaderBackColor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblTextColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkGrid)
        Me.Controls.Add(Me.txtPadding)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtTextSize)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbFont)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.CancelButton = Me.btnCancel
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "CsTableForm"
        Me.ShowInTaskbar = False
        Me.Text = "Insert Table"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbFont As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTextSize As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPadding As System.Windows.Forms.TextBox
    Friend WithEvents chkGrid As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTextColor As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblHeaderBackColor As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblHeaderTextColor As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblGridColor As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
