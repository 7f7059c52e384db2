<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsBrokenImageReference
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
        Me.lblMissingPath = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtImagePath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.chkSkipAll = New System.Windows.Forms.CheckBox()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This linked image file was not found:"
        '
        'lblMissingPath
        '
        Me.lblMissingPath.Location = New System.Drawing.Point(8, 30)
        Me.lblMissingPath.Name = "lblMissingPath"
        Me.lblMissingPath.Size = New System.Drawing.Size(504, 36)
        Me.lblMissingPath.TabIndex = 1
        Me.lblMissingPath.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(504, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Use this file instead:"
        '
        'txtImagePath
        '
        Me.txtImagePath.Location = New System.Drawing.Point(8, 94)
        Me.txtImagePath.Name = "txtImagePath"
        Me.txtImagePath.Size = New System.Drawing.Size(400, 22)
        Me.txtImagePath.TabIndex = 3
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(418, 91)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(94, 29)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "&Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'chkSkipAll
        '
        Me.chkSkipAll.Location = New System.Drawing.Point(8, 124)
        Me.chkSkipAll.Name = "chkSkipAll"
        Me.chkSkipAll.Size = New System.Drawing.Size(400, 24)
        Me.chkSkipAll.TabIndex = 5
        Me.chkSkipAll.Text = "Skip all missing images in this drawing"
        Me.chkSkipAll.UseVisualStyleBackColor = True
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(316, 154)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(94, 29)
        Me.btnYes.TabIndex = 6
        Me.btnYes.Text = "&Use File"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.Location = New System.Drawing.Point(418, 154)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(94, 29)
        Me.btnNo.TabIndex = 7
        Me.btnNo.Text = "&Skip"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'CsBrokenImageReference
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(520, 190)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.chkSkipAll)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtImagePath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblMissingPath)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.AcceptButton = Me.btnYes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CsBrokenImageReference"
        Me.ShowInTaskbar = False
        Me.Text = "Image Not Found"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMissingPath As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtImagePath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents chkSkipAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
End Class
