''' <summary>
''' A lamp picker popup that copies another grid's rows into its own grid and preselects the row
''' whose first cell equals a default part number. A click on a row or the Enter key loads that
''' row's lamp record by its Tag key and raises LampSelected with it. The form hides itself after
''' any selection attempt, and also hides with a Cancel result whenever it loses focus.
''' </summary>
Public Class CsLampForm
    ''' <summary>
    ''' Raised only while SetLampsFromDataGrid is repopulating the grid.
    ''' </summary>
    Private cancelEvents As Boolean
    Private mKey As String
    Public Initialized As Boolean

    Public Shadows Event LampSelected(ByVal sender As Object, ByVal Lamp As CsLamp)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Losing focus counts as a cancel, so clicking outside the popup dismisses it.
    ''' </summary>
    Private Sub CsLampForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Public Sub SetLampsFromDataGrid(ByRef dataGrid As DataGridView, ByVal defaultPartNumber As String)
        Dim rowOld, rowNew As DataGridViewRow
        Dim cellOld, cellNew As DataGridViewCell

        cancelEvents = True

        ' a bad work around to access the fixture grid in another module
        dgLamps.Rows.Clear()

        ' Each value is copied into new cells, so the source grid's rows are never moved. The row
        ' Tag holding the lamp key is carried over for later loading.
        For Each rowOld In dataGrid.Rows
            rowNew = New DataGridViewRow
            For Each cellOld In rowOld.Cells
                Dim cellTmp As New DataGridViewTextBoxCell
                cellTmp.Value = cellOld.Value
                rowNew.Cells.Add(cellTmp)
            Next
            rowNew.Tag = rowOld.Tag
            dgLamps.Rows.Add(rowNew)
        Next

        ' If several rows match the part number, the last match becomes the current cell.
        For Each rowNew In dgLamps.Rows
            If CStr(rowNew.Cells(0).Value) = defaultPartNumber Then
                dgLamps.CurrentCell = rowNew.Cells(0)
            End If
        Next

        dgLamps.Refresh()
        cancelEvents = False
    End Sub

    Private Sub CsLampForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            If dgLamps.SelectedRows.Count > 0 Then
                FireLampSelected(dgLamps.SelectedRows(0).Tag)
            End If
        End If
    End Sub

    Private Sub dgLamps_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLamps.CellClick
        ' Clicking the header gives RowIndex -1, and the exception that indexing then throws is
        ' swallowed here.
        Try
            If dgLamps.Rows(e.RowIndex).Tag <> Nothing Then
                FireLampSelected(dgLamps.Rows(e.RowIndex).Tag)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The event is raised only when the record loads. The form hides whether loading succeeds,
    ''' fails, or throws.
    ''' </summary>
    Private Sub FireLampSelected(ByVal lampKey As String)
        Dim theLamp As CsLamp

        theLamp = New CsLamp
        Try
            If theLamp.LoadRecord(lampKey) Then
                RaiseEvent LampSelected(Me, theLamp)
            Else
                MsgBox("Error loading lamp:  Record not found.")
            End If
        Catch ex As Exception
            MsgBox("Error loading lamp:  " & ex.Message)

        End Try

        Me.Hide()
    End Sub


End Class
