''' <summary>
''' Draw > Point Relative: the next point lies X and Y away from the anchor. Enter in the Y box (or
''' OK) sends it to the drawing like a left click; Escape closes.
''' </summary>
Public Class CsPointRelativeForm

    Private Sub CsPointRelativeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
    End Sub

    Private Sub CsPointRelativeForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub setPoint()
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing Then Return
        ' NaN marks a rejected entry; the window then stays open for a correction.
        Dim dx As Double = validateDistanceTextBox(txtX)
        If Double.IsNaN(dx) Then Return
        Dim dy As Double = validateDistanceTextBox(txtY)
        If Double.IsNaN(dy) Then Return
        Dim pt As New System.Windows.Point(doc.Anchor.Point.X + dx, doc.Anchor.Point.Y + dy)
        doc.processLeftMouseButtonMouseDown(pt, True)
        Hide()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        setPoint()
    End Sub

    Private Sub txtX_KeyUp(sender As Object, e As KeyEventArgs) Handles txtX.KeyUp
        If e.KeyCode = Keys.Enter Then
            txtY.Focus()
            txtY.SelectAll()
        End If
    End Sub

    Private Sub txtY_KeyUp(sender As Object, e As KeyEventArgs) Handles txtY.KeyUp
        If e.KeyCode = Keys.Enter Then setPoint()
    End Sub

    Private Sub CsPointRelativeForm_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Private Sub CsPointRelativeForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            txtX.Focus()
            txtX.SelectAll()
        End If
    End Sub

End Class
