<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CsGdiPrintMismatch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CsGdiPrintMismatch))
        Me.lblPaperSize = New System.Windows.Forms.Label()
        Me.picNo = New System.Windows.Forms.PictureBox()
        Me.picYes = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPrinterOrientation = New System.Windows.Forms.Label()
        Me.lblPrinterPaperSize = New System.Windows.Forms.Label()
        Me.lblDrawingPaperSize = New System.Windows.Forms.Label()
        Me.lblDrawingOrientation = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.picNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPaperSize
        '
        Me.lblPaperSize.BackColor = System.Drawing.Color.Transparent
        Me.lblPaperSize.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaperSize.ForeColor = System.Drawing.Color.White
        Me.lblPaperSize.Location = New System.Drawing.Point(15, 11)
        Me.lblPaperSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(752, 28)
        Me.lblPaperSize.TabIndex = 0
        Me.lblPaperSize.Text = "The selected printer's paper orientation and/or size do not match the drawing."
        '
        'picNo
        '
        Me.picNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNo.BackColor = System.Drawing.Color.Transparent
        Me.picNo.BackgroundImage = CType(resources.GetObject("picNo.BackgroundImage"), System.Drawing.Image)
        Me.picNo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picNo.Location = New System.Drawing.Point(506, 264)
        Me.picNo.Margin = New System.Windows.Forms.Padding(4)
        Me.picNo.Name = "picNo"
        Me.picNo.Size = New System.Drawing.Size(116, 45)
        Me.picNo.TabIndex = 20
        Me.picNo.TabStop = False
        '
        'picYes
        '
        Me.picYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picYes.BackColor = System.Drawing.Color.Transparent
        Me.picYes.BackgroundImage = CType(resources.GetObject("picYes.BackgroundImage"), System.Drawing.Image)
        Me.picYes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picYes.Location = New System.Drawing.Point(382, 264)
        Me.picYes.Margin = New System.Windows.Forms.Padding(4)
        Me.picYes.Name = "picYes"
        Me.picYes.Size = New System.Drawing.Size(116, 45)
        Me.picYes.TabIndex = 21
        Me.picYes.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(15, 51)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(319, 28)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Your printer is set to the following:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(15, 79)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 28)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Printer Orientation:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(15, 106)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 28)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Printer Paper Size:"
        '
        'lblPrinterOrientation
        '
        Me.lblPrinterOrientation.BackColor = System.Drawing.Color.Transparent
        Me.lblPrinterOrientation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterOrientation.ForeColor = System.Drawing.Color.White
        Me.lblPrinterOrientation.Location = New System.Drawing.Point(182, 79)
        Me.lblPrinterOrientation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrinterOrientation.Name = "lblPrinterOrientation"
        Me.lblPrinterOrientation.Size = New System.Drawing.Size(229, 28)
        Me.lblPrinterOrientation.TabIndex = 3
        '
        'lblPrinterPaperSize
        '
        Me.lblPrinterPaperSize.BackColor = System.Drawing.Color.Transparent
        Me.lblPrinterPaperSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterPaperSize.ForeColor = System.Drawing.Color.White
        Me.lblPrinterPaperSize.Location = New System.Drawing.Point(182, 106)
        Me.lblPrinterPaperSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrinterPaperSize.Name = "lblPrinterPaperSize"
        Me.lblPrinterPaperSize.Size = New System.Drawing.Size(229, 28)
        Me.lblPrinterPaperSize.TabIndex = 5
        '
        'lblDrawingPaperSize
        '
        Me.lblDrawingPaperSize.BackColor = System.Drawing.Color.Transparent
        Me.lblDrawingPaperSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDrawingPaperSize.ForeColor = System.Drawing.Color.White
        Me.lblDrawingPaperSize.Location = New System.Drawing.Point(182, 210)
        Me.lblDrawingPaperSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDrawingPaperSize.Name = "lblDrawingPaperSize"
        Me.lblDrawingPaperSize.Size = New System.Drawing.Size(229, 28)
        Me.lblDrawingPaperSize.TabIndex = 10
        '
        'lblDrawingOrientation
        '
        Me.lblDrawingOrientation.BackColor = System.Drawing.Color.Transparent
        Me.lblDrawingOrientation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDrawingOrientation.ForeColor = System.Drawing.Color.White
        Me.lblDrawingOrientation.Location = New System.Drawing.Point(182, 182)
        Me.lblDrawingOrientation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDrawingOrientation.Name = "lblDrawingOrientation"
        Me.lblDrawingOrientation.Size = New System.Drawing.Size(229, 28)
        Me.lblDrawingOrientation.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(15, 210)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 28)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Drawing Paper Size:"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(15, 182)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 28)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Drawing Orientation:"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(15, 155)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(671, 28)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "You must select the following printer paper orientation and size to match the draw" & _
    "ing:"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(15, 271)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(319, 28)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Do you want to continue printing?"
        '
        'CsGdiPrintMismatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(638, 314)
        Me.Controls.Add(Me.picYes)
        Me.Controls.Add(Me.picNo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblDrawingPaperSize)
        Me.Controls.Add(Me.lblDrawingOrientation)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblPrinterPaperSize)
        Me.Controls.Add(Me.lblPrinterOrientation)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPaperSize)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CsGdiPrintMismatch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Paper Size Mismatch"
        CType(Me.picNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPaperSize As Label
    Friend WithEvents picNo As PictureBox
    Friend WithEvents picYes As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblPrinterOrientation As Label
    Friend WithEvents lblPrinterPaperSize As Label
    Friend WithEvents lblDrawingPaperSize As Label
    Friend WithEvents lblDrawingOrientation As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
End Class
