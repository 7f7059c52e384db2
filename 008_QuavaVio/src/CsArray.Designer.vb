<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsArray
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
        Me.lblSelection = New System.Windows.Forms.Label()
        Me.rbRectangular = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRows = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtColumns = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRowSpacing = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtColumnSpacing = New System.Windows.Forms.TextBox()
        Me.rbPolar = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCount = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSelection
        '
        Me.lblSelection.Location = New System.Drawing.Point(10, 8)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(280, 20)
        Me.lblSelection.TabIndex = 0
        Me.lblSelection.Text = ""
        '
        'rbRectangular
        '
        Me.rbRectangular.Checked = True
        Me.rbRectangular.Location = New System.Drawing.Point(10, 34)
        Me.rbRectangular.Name = "rbRectangular"
        Me.rbRectangular.Size = New System.Drawing.Size(200, 24)
        Me.rbRectangular.TabIndex = 1
        Me.rbRectangular.Text = "Rectangular"
        Me.rbRectangular.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(30, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Rows:"
        '
        'txtRows
        '
        Me.txtRows.Text = "1"
        Me.txtRows.Location = New System.Drawing.Point(150, 62)
        Me.txtRows.Name = "txtRows"
        Me.txtRows.Size = New System.Drawing.Size(60, 22)
        Me.txtRows.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(30, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Columns:"
        '
        'txtColumns
        '
        Me.txtColumns.Text = "1"
        Me.txtColumns.Location = New System.Drawing.Point(150, 90)
        Me.txtColumns.Name = "txtColumns"
        Me.txtColumns.Size = New System.Drawing.Size(60, 22)
        Me.txtColumns.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(30, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Row spacing:"
        '
        'txtRowSpacing
        '
        Me.txtRowSpacing.Text = "0"
        Me.txtRowSpacing.Location = New System.Drawing.Point(150, 118)
        Me.txtRowSpacing.Name = "txtRowSpacing"
        Me.txtRowSpacing.Size = New System.Drawing.Size(60, 22)
        Me.txtRowSpacing.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(30, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Column spacing:"
        '
        'txtColumnSpacing
        '
        Me.txtColumnSpacing.Text = "0"
        Me.txtColumnSpacing.Location = New System.Drawing.Point(150, 146)
        Me.txtColumnSpacing.Name = "txtColumnSpacing"
        Me.txtColumnSpacing.Size = New System.Drawing.Size(60, 22)
        Me.txtColumnSpacing.TabIndex = 9
        '
        'rbPolar
        '
        Me.rbPolar.Location = New System.Drawing.Point(10, 178)
        Me.rbPolar.Name = "rbPolar"
        Me.rbPolar.Size = New System.Drawing.Size(200, 24)
        Me.rbPolar.TabIndex = 10
        Me.rbPolar.Text = "Polar"
        Me.rbPolar.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(30, 208)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Number of items:"
        '
        'txtCount
        '
        Me.txtCount.Text = "1"
        Me.txtCount.Location = New System.Drawing.Point(150, 206)
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Size = New System.Drawing.Size(60, 22)
        Me.txtCount.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(30, 236)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 20)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Angle to fill:"
        '
        'txtAngle
        '
        Me.txtAngle.Text = "360"
        Me.txtAngle.Location = New System.Drawing.Point(150, 234)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(60, 22)
        Me.txtAngle.TabIndex = 14
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(94, 258)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(94, 29)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(196, 258)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 29)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CsArray
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(300, 290)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtAngle)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtCount)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.rbPolar)
        Me.Controls.Add(Me.txtColumnSpacing)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtRowSpacing)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtColumns)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtRows)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rbRectangular)
        Me.Controls.Add(Me.lblSelection)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "CsArray"
        Me.ShowInTaskbar = False
        Me.Text = "Array"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelection As System.Windows.Forms.Label
    Friend WithEvents rbRectangular As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRows As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtColumns As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRowSpacing As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtColumnSpacing As System.Windows.Forms.TextBox
    Friend WithEvents rbPolar As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCount As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAngle As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
