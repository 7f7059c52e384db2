''' <summary>
''' Shared helpers that build WinForms DataGridView content in code. One creates a text, image,
''' checkbox or button column, sets its name, header and sizing, and appends it to the grid. Others
''' each create one cell holding a value and append it to a row. Cells take their column positions
''' in the order they are added, so callers add them in the grid's column order. Each helper returns
''' the new column or cell so the caller can style it further.
''' </summary>
Public NotInheritable Class CsDataGridFunctions

    Public Enum DataGridViewColumnType
        TextColumn
        ImageColumn
        CheckboxColumn
        ButtonColumn
    End Enum

    Public Shared Function AddColumn(ByRef dataGrid As Windows.Forms.DataGridView, ByVal colType As DataGridViewColumnType, ByVal colName As String, ByVal headerText As String, ByVal autoSizeMode As Windows.Forms.DataGridViewAutoSizeColumnMode, ByVal fillWeight As Single, ByVal width As Integer) As Windows.Forms.DataGridViewColumn
        Dim col As Windows.Forms.DataGridViewColumn

        ' The enum value picks the concrete column class, and with it the kind of cell the column
        ' displays.
        Select Case colType
            Case DataGridViewColumnType.TextColumn
                col = New Windows.Forms.DataGridViewTextBoxColumn
            Case DataGridViewColumnType.ImageColumn
                col = New Windows.Forms.DataGridViewImageColumn
            Case DataGridViewColumnType.CheckboxColumn
                col = New Windows.Forms.DataGridViewCheckBoxColumn
            Case DataGridViewColumnType.ButtonColumn
                col = New Windows.Forms.DataGridViewButtonColumn
        End Select

        col.Name = colName
        col.HeaderText = headerText
        col.AutoSizeMode = autoSizeMode
        ' The given fillWeight is used only in Fill mode. In any other mode it is reset to the
        ' default 100, so a stray weight cannot affect how Fill columns share space.
        If Not autoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.Fill Then
            col.FillWeight = 100
        Else
            col.FillWeight = fillWeight
        End If
        ' Width is set whatever the sizing mode; under Fill or auto modes the grid may override
        ' it.
        col.Width = width
        dataGrid.Columns.Add(col)

        Return col

    End Function

    Public Shared Function AddTextCellToRow(ByRef row As Windows.Forms.DataGridViewRow, ByVal text As String, Optional ByVal allowWrap As Boolean = False) As Windows.Forms.DataGridViewTextBoxCell
        Dim dgCell As Windows.Forms.DataGridViewTextBoxCell
        dgCell = New Windows.Forms.DataGridViewTextBoxCell
        dgCell.Value = text
        ' Wrapping is switched on explicitly, or left NotSet so the cell follows the column, row
        ' or grid default instead of forcing no wrap.
        If allowWrap = True Then
            dgCell.Style.WrapMode = Windows.Forms.DataGridViewTriState.True
        Else
            dgCell.Style.WrapMode = Windows.Forms.DataGridViewTriState.NotSet
        End If
        row.Cells.Add(dgCell)
        Return dgCell
    End Function

    Public Shared Function AddButtonCellToRow(ByRef row As Windows.Forms.DataGridViewRow, ByVal text As String) As Windows.Forms.DataGridViewButtonCell
        Dim dgCell As Windows.Forms.DataGridViewButtonCell
        dgCell = New Windows.Forms.DataGridViewButtonCell
        dgCell.Value = text
        row.Cells.Add(dgCell)
        Return dgCell
    End Function

    Public Shared Function AddImageCellToRow(ByRef row As Windows.Forms.DataGridViewRow, ByVal image As System.Drawing.Image) As Windows.Forms.DataGridViewImageCell
        Dim dgCell As Windows.Forms.DataGridViewImageCell
        dgCell = New Windows.Forms.DataGridViewImageCell
        ' The image object itself becomes the cell value, so the cell displays that Image.
        dgCell.Value = image
        row.Cells.Add(dgCell)
        Return dgCell
    End Function

    Public Shared Function AddCheckboxCellToRow(ByRef row As Windows.Forms.DataGridViewRow, ByVal [checked] As Boolean) As Windows.Forms.DataGridViewCheckBoxCell
        Dim dgCell As Windows.Forms.DataGridViewCheckBoxCell
        dgCell = New Windows.Forms.DataGridViewCheckBoxCell
        ' The Boolean is stored directly as the value, so the box shows ticked for True.
        dgCell.Value = [checked]
        row.Cells.Add(dgCell)
        Return dgCell
    End Function

End Class
