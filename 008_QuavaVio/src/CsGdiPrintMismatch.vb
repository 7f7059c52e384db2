''' <summary>
''' Dialog form that shows four caller-supplied strings, each property reading and writing one
''' label's text directly, and asks a yes-or-no question; clicking either picture box sets
''' DialogResult and closes, so a modal caller gets Yes or No back.
''' </summary>
Public Class CsGdiPrintMismatch

    ''' <summary>
    ''' The value is kept only in the label, so setting it before showing the form is what appears.
    ''' </summary>
    Public Property PrinterOrientation() As String
        Get
            Return lblPrinterOrientation.Text
        End Get
        Set(ByVal value As String)
            lblPrinterOrientation.Text = value
        End Set
    End Property

    Public Property PrinterPaperSize() As String
        Get
            Return lblPrinterPaperSize.Text
        End Get
        Set(ByVal value As String)
            lblPrinterPaperSize.Text = value
        End Set
    End Property

    Public Property DrawingOrientation() As String
        Get
            Return lblDrawingOrientation.Text
        End Get
        Set(ByVal value As String)
            lblDrawingOrientation.Text = value
        End Set
    End Property

    Public Property DrawingPaperSize() As String
        Get
            Return lblDrawingPaperSize.Text
        End Get
        Set(ByVal value As String)
            lblDrawingPaperSize.Text = value
        End Set
    End Property

    Private Sub picYes_Click(sender As Object, e As EventArgs) Handles picYes.Click
        ' DialogResult is assigned before Close so the caller reads Yes rather than the Cancel
        ' result of an ordinary close.
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub picNo_Click(sender As Object, e As EventArgs) Handles picNo.Click
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub

End Class
