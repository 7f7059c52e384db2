' Example: a grid of three stations with a text, an integer and a double column. Click a cell to edit it.
Imports SFDataGrid

Module Program
    Sub Main()
        Dim form As New Form With {.Text = "Grid example", .ClientSize = New Size(300, 120)}
        Dim grid As New SFDataGrid.SFDataGrid With {.Dock = DockStyle.Fill}
        grid.addColumn("Station", 120, SFDataType.DataString)
        grid.addColumn("Minutes", 80, SFDataType.DataInteger)
        grid.addColumn("Flow", 80, SFDataType.DataDouble)
        For Each row In {({"Front lawn", 12, 4.5}), ({"Back lawn", 20, 6.25}), ({"Shrubs", 8, 1.5})}
            Dim record As New SFDataRecord(3) With {.Tag = row(0), .Fields = row}
            grid.addRecord(record)
        Next
        AddHandler grid.RecordChanged, Sub(s, e) form.Text = "Grid example: " & e.RecordKey & " changed"
        form.Controls.Add(grid)
        Application.Run(form)
    End Sub
End Module
