''' <summary>
''' Tells why a boundary could not be made (ErrorType) and what to try.
''' </summary>
Public Class CsBoundaryError

    ''' <summary>
    ''' Set this before the form is shown. The message is picked once in Load, so changing ErrorType
    ''' later does not update the text.
    ''' </summary>
    Public ErrorType As CsBoundaryErrorType

    Private Sub CsBoundaryError_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case ErrorType
            Case CsBoundaryErrorType.NoLoopsError
                lblMessage.Text = "No closed area was found. The lines must meet or cross so that they enclose an area." & vbNewLine & vbNewLine & "Check the selected entities for gaps, or zoom in and close them."
            Case CsBoundaryErrorType.LoopFoundError
                lblMessage.Text = "No closed area was found around the picked point." & vbNewLine & vbNewLine & "Pick a point inside an area that the lines fully enclose."
            Case CsBoundaryErrorType.CellExpansionError
                lblMessage.Text = "The area around the picked point is not closed, or it is too large to search." & vbNewLine & vbNewLine & "Close any gaps in the surrounding lines, or select the lines around the area and make the boundary from the selection."
            ' Any value not matched above gets this generic message with no advice on what to try.
            Case Else
                lblMessage.Text = "The boundary could not be made."
        End Select
    End Sub

    ''' <summary>
    ''' OK only closes the form and sets no result, so the caller cannot tell this from any other
    ''' way of closing.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

End Class
