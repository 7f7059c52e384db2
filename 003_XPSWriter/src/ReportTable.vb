' Configures a table bound to a report. It holds the title, column and cell fonts, colours,
' borders, padding, columns and rows. The table's width is derived from its columns.
Option Explicit On
Option Strict On

Imports System.Collections.ObjectModel
Imports System.Windows

Public Class ReportTable

    Public Report As ReportDocument

    Public Title As String = ""
    Public TitleFontStyle As New ReportFontStyle
    Public TitleBackgroundColor As System.Windows.Media.Color = System.Windows.Media.Colors.White

    Public ColumnFontStyle As New ReportFontStyle
    Public ColumnBackgroundColor As System.Windows.Media.Color = System.Windows.Media.Colors.White

    Public CellFontStyle As New ReportFontStyle

    Public HighlightAlternatingRows As Boolean
    Public HighlightFontStyle As Object = New ReportFontStyle
    Public HighlightBackgroundColor As System.Windows.Media.Color = System.Windows.Media.Colors.White

    Public BorderThickness As Double = 0.01
    Public BorderColor As System.Windows.Media.Color = System.Windows.Media.Colors.Black
    Public ShowColumnCellBorder As Boolean = True
    Public ShowCellBorder As Boolean = False

    Public CellPadding As New ReportTableCellPadding
    Public Columns As New ReportTableColumns
    Public Rows As New Collection(Of ReportTableRow)
    ''' <summary>
    ''' Sums every column's Width. Each AutoSize column re-measures its title and all rows on every
    ''' read, so the cost grows with rows times columns.
    ''' </summary>
    Public ReadOnly Property Width() As Double
        Get
            Dim wdth As Double

            For Each col As ReportTableColumn In Me.Columns
                wdth += col.Width
            Next col

            Return wdth
        End Get
    End Property

    ''' <summary>
    ''' Columns and rows take this table as their parent, so it has to exist before they are
    ''' created.
    ''' </summary>
    Public Sub New(ByVal reportDocument As ReportDocument)
        MyBase.New()

        Report = reportDocument

    End Sub

End Class
