''' <summary>
''' File > Page Setup: paper units, size, orientation, scale and border margin of the active sheet.
''' It opens by itself after a new drawing is made (NewDrawing: OK also keeps the values as the
''' defaults for the next new drawing) and from the File menu (CurrentDrawingEdit: only this drawing
''' changes).
''' </summary>
Public Class CsPageSetupForm

    Public Enum CsPageSetupType
        NewDrawing
        CurrentDrawingEdit
    End Enum

    Private pPageSetupType As CsPageSetupType = CsPageSetupType.CurrentDrawingEdit
    Private paperName As String = ""
    Private cancelEvents As Boolean

    Public Property PageSetupType As CsPageSetupType
        Get
            Return pPageSetupType
        End Get
        Set(value As CsPageSetupType)
            pPageSetupType = value
            ' The form may already be showing when the type is set, so the sheet's paper is read again.
            If IsHandleCreated Then showPaper()
        End Set
    End Property

    Private Sub CsPageSetupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        showPaper()
    End Sub

    Private Sub CsPageSetupForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub showPaper()
        If PageSetupType = CsPageSetupType.NewDrawing Then Text = "Page Setup - New Drawing" Else Text = "Page Setup"
        If csApp.ActiveDocument Is Nothing Then Return
        Dim p As CsPaper = csApp.ActiveDocument.ActiveSheet.Paper
        cancelEvents = True
        cmbPaperUnits.SelectedIndex = p.PaperUnits
        cmbOrientation.SelectedIndex = p.PaperOrientation
        txtWidth.Text = p.PaperSize.Width
        txtHeight.Text = p.PaperSize.Height
        txtScaleOutput.Text = p.PaperScaleOutput
        txtScaleUnits.Text = p.PaperScaleUnits
        txtMargin.Text = p.BorderMargin
        paperName = csApp.Settings.LastPaperSize
        cancelEvents = False
    End Sub

    ''' <summary>
    ''' Switching units converts the shown width, height and margin, so the paper stays the same size.
    ''' </summary>
    Private Sub cmbPaperUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPaperUnits.SelectedIndexChanged
        If cancelEvents Then Return
        For Each t As TextBox In New TextBox() {txtWidth, txtHeight, txtMargin}
            If IsNumeric(t.Text) Then
                If cmbPaperUnits.SelectedIndex = CsPaperUnits.MM Then
                    t.Text = Math.Round(convInchesToMm(CDbl(t.Text)), 2)
                Else
                    t.Text = Math.Round(convMmToInches(CDbl(t.Text)), 3)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes a paper size from the printers' lists. PaperSize is in hundredths of an inch.
    ''' </summary>
    Private Sub btnPaperSize_Click(sender As Object, e As EventArgs) Handles btnPaperSize.Click
        Dim paperForm As New CsPaperSizeForm
        paperForm.PaperUnits = cmbPaperUnits.SelectedIndex
        If paperForm.ShowDialog(Me) = DialogResult.OK AndAlso paperForm.SelectedPaperSize IsNot Nothing Then
            Dim w As Double = paperForm.SelectedPaperSize.Width / 100
            Dim h As Double = paperForm.SelectedPaperSize.Height / 100
            If cmbPaperUnits.SelectedIndex = CsPaperUnits.MM Then
                w = convInchesToMm(w)
                h = convInchesToMm(h)
            End If
            txtWidth.Text = Math.Round(w, 2)
            txtHeight.Text = Math.Round(h, 2)
            paperName = paperForm.SelectedPaperSize.PaperName
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc IsNot Nothing Then
            For Each t As TextBox In New TextBox() {txtWidth, txtHeight, txtScaleOutput, txtScaleUnits}
                If Not validateNumTextBox(t, False, True) Then Return
            Next
            If Not validateNumTextBox(txtMargin) Then Return

            Dim p As CsPaper = doc.ActiveSheet.Paper
            p.PaperUnits = cmbPaperUnits.SelectedIndex
            p.PaperOrientation = cmbOrientation.SelectedIndex
            p.PaperSize = New System.Windows.Size(CDbl(txtWidth.Text), CDbl(txtHeight.Text))
            p.PaperScaleOutput = CDbl(txtScaleOutput.Text)
            p.PaperScaleUnits = CDbl(txtScaleUnits.Text)
            p.BorderMargin = CDbl(txtMargin.Text)
            p.Update()
            doc.ActiveSheet.UpdateDocument()
            doc.ActiveSheet.UpdateClipping()
            doc.Grid.Update(False)
            doc.ZoomPaper()

            If PageSetupType = CsPageSetupType.NewDrawing Then
                With csApp.Settings
                    .LastPaperUnits = p.PaperUnits
                    .LastPaperOrientation = p.PaperOrientation
                    .LastPaperWidth = p.PaperSize.Width
                    .LastPaperHeight = p.PaperSize.Height
                    .LastPaperScaleOutput = p.PaperScaleOutput
                    .LastPaperScaleUnits = p.PaperScaleUnits
                    .LastPaperMargin = p.BorderMargin
                    .LastPaperSize = paperName
                End With
            End If
        End If
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
