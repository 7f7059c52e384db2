<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsDrainageAreaSelection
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
		Me.lvArea = New System.Windows.Forms.ListView()
		Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'lvArea
		'
		Me.lvArea.CheckBoxes = True
		Me.lvArea.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
		Me.lvArea.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvArea.FullRowSelect = True
		Me.lvArea.GridLines = True
		Me.lvArea.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.lvArea.HideSelection = False
		Me.lvArea.LabelEdit = True
		Me.lvArea.Location = New System.Drawing.Point(0, 0)
		Me.lvArea.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.lvArea.MultiSelect = False
		Me.lvArea.Name = "lvArea"
		Me.lvArea.Size = New System.Drawing.Size(320, 293)
		Me.lvArea.TabIndex = 30
		Me.lvArea.UseCompatibleStateImageBehavior = False
		Me.lvArea.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Description"
		Me.ColumnHeader2.Width = 230
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.btnCancel)
		Me.Panel1.Controls.Add(Me.btnOK)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel1.Location = New System.Drawing.Point(0, 293)
		Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(320, 35)
		Me.Panel1.TabIndex = 31
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.Location = New System.Drawing.Point(222, 2)
		Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(94, 29)
		Me.btnCancel.TabIndex = 30
		Me.btnCancel.Text = "&Cancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.Location = New System.Drawing.Point(121, 2)
		Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(94, 29)
		Me.btnOK.TabIndex = 20
		Me.btnOK.Text = "&OK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'CsDrainageAreaSelection
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoSize = True
		Me.ClientSize = New System.Drawing.Size(320, 328)
		Me.Controls.Add(Me.lvArea)
		Me.Controls.Add(Me.Panel1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
		Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.Name = "CsDrainageAreaSelection"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Check Areas to Combine"
		Me.TopMost = True
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents lvArea As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
