<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsHydraulicsSummary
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
        Me.lvSummary = New System.Windows.Forms.ListView()
        Me.colSummaryItem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSummaryValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvSelection = New System.Windows.Forms.ListView()
        Me.colSelectionItem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSelectionValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'lvSummary
        '
        Me.lvSummary.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSummaryItem, Me.colSummaryValue})
        Me.lvSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSummary.FullRowSelect = True
        Me.lvSummary.GridLines = True
        Me.lvSummary.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvSummary.Location = New System.Drawing.Point(0, 0)
        Me.lvSummary.Name = "lvSummary"
        Me.lvSummary.Size = New System.Drawing.Size(320, 330)
        Me.lvSummary.TabIndex = 0
        Me.lvSummary.UseCompatibleStateImageBehavior = False
        Me.lvSummary.View = System.Windows.Forms.View.Details
        '
        'colSummaryItem
        '
        Me.colSummaryItem.Text = "Hydraulics"
        Me.colSummaryItem.Width = 170
        '
        'colSummaryValue
        '
        Me.colSummaryValue.Text = ""
        Me.colSummaryValue.Width = 130
        '
        'lvSelection
        '
        Me.lvSelection.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSelectionItem, Me.colSelectionValue})
        Me.lvSelection.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lvSelection.FullRowSelect = True
        Me.lvSelection.GridLines = True
        Me.lvSelection.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvSelection.Location = New System.Drawing.Point(0, 330)
        Me.lvSelection.Name = "lvSelection"
        Me.lvSelection.Size = New System.Drawing.Size(320, 170)
        Me.lvSelection.TabIndex = 1
        Me.lvSelection.UseCompatibleStateImageBehavior = False
        Me.lvSelection.View = System.Windows.Forms.View.Details
        '
        'colSelectionItem
        '
        Me.colSelectionItem.Text = "Selection"
        Me.colSelectionItem.Width = 170
        '
        'colSelectionValue
        '
        Me.colSelectionValue.Text = ""
        Me.colSelectionValue.Width = 130
        '
        'CsHydraulicsSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(320, 500)
        Me.Controls.Add(Me.lvSummary)
        Me.Controls.Add(Me.lvSelection)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "CsHydraulicsSummary"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Hydraulics Summary"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvSummary As System.Windows.Forms.ListView
    Friend WithEvents colSummaryItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSummaryValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvSelection As System.Windows.Forms.ListView
    Friend WithEvents colSelectionItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSelectionValue As System.Windows.Forms.ColumnHeader
End Class
