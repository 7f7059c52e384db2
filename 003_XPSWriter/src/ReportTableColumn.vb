''' <summary>
''' Describes one table column: its title, a Key matching the keys of its cells, its alignments and
''' its width. Width returns pWidth, which defaults to 0.25, unless AutoSize is on. In that case
''' every read overwrites pWidth with the widest of the title, measured in the title font, and each
''' row's cell under Key, measured in the cell font, each plus left and right padding. For example,
''' a title of 0.6 and cells of 0.4 and 0.9 with 0.05 padding on each side give 1.0. Table must be
''' set, and every row must hold this Key, before an AutoSize width is read.
''' </summary>
Public Class ReportTableColumn

    Public Table As ReportTable

    Public Title As String = ""
    Public Key As String = ""
    Public pWidth As Double = 0.25
    Public AutoSize As Boolean

    Public ColumnHorizontalAlignment As System.Windows.HorizontalAlignment = System.Windows.HorizontalAlignment.Center
    Public CellHorizontalAlignment As System.Windows.HorizontalAlignment = System.Windows.HorizontalAlignment.Left

    Public Property Width() As Double
        Get
            Dim newSize As System.Windows.Size

            If AutoSize Then
                'Set width based on the value of the column title and all cells in the column
                Dim row As ReportTableRow

                pWidth = 0

                newSize = ReportFunctions.GetTextSize(Title, Table.TitleFontStyle.Size, Table.TitleFontStyle.Font, Table.TitleFontStyle.Bold, Table.TitleFontStyle.Italic, Table.TitleFontStyle.Underline)

                If newSize.Width + Table.CellPadding.Left + Table.CellPadding.Right > pWidth Then
                    pWidth = newSize.Width + Table.CellPadding.Left + Table.CellPadding.Right
                End If

                For Each row In Table.Rows
                    newSize = ReportFunctions.GetTextSize(row.Cells(Key).Value, Table.CellFontStyle.Size, Table.CellFontStyle.Font, Table.CellFontStyle.Bold, Table.CellFontStyle.Italic, Table.CellFontStyle.Underline)

                    If newSize.Width + Table.CellPadding.Left + Table.CellPadding.Right > pWidth Then
                        pWidth = newSize.Width + Table.CellPadding.Left + Table.CellPadding.Right
                    End If
                Next row
            End If

            Width = pWidth
        End Get
        Set(ByVal wdth As Double)
            pWidth = wdth
        End Set
    End Property

    Public Sub New(ByVal parentTable As ReportTable)
        MyBase.New()

        Table = parentTable

    End Sub

    Public Sub New(ByVal parentTable As ReportTable, ByVal colTitle As String, ByVal colKey As String)
        MyBase.New()

        Table = parentTable
        Title = colTitle
        Key = colKey
    End Sub

End Class
