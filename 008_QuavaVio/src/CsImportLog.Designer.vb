<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsImportLog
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
        Me.lblResult = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtImportLog = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPurgeLog = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(8, 8)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(504, 20)
        Me.lblResult.TabIndex = 0
        Me.lblResult.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Imported:"
        '
        'txtImportLog
        '
        Me.txtImportLog.Multiline = True
        Me.txtImportLog.ReadOnly = True
        Me.txtImportLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtImportLog.WordWrap = False
        Me.txtImportLog.Location = New System.Drawing.Point(8, 56)
        Me.txtImportLog.Name = "txtImportLog"
        Me.txtImportLog.Size = New System.Drawing.Size(504, 160)
        Me.txtImportLog.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 224)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Not imported or purged:"
        '
        'txtPurgeLog
        '
        Me.txtPurgeLog.Multiline = True
        Me.txtPurgeLog.ReadOnly = True
        Me.txtPurgeLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPurgeLog.WordWrap = False
        Me.txtPurgeLog.Location = New System.Drawing.Point(8, 246)
        Me.txtPurgeLog.Name = "txtPurgeLog"
        Me.txtPurgeLog.Size = New System.Drawing.Size(504, 150)
        Me.txtPurgeLog.TabIndex = 4
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(418, 404)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 29)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsImportLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(520, 440)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtPurgeLog)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtImportLog)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblResult)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.CancelButton = Me.btnClose
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CsImportLog"
        Me.ShowInTaskbar = False
        Me.Text = "Import Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtImportLog As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPurgeLog As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
