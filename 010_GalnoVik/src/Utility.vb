''' <summary>
''' Layout spacing in inches, file handles and spreadsheet column letters used by ReportDocument.
''' </summary>
Module Utility

    ''' <summary>Space left and right of the text in a column cell.</summary>
    Friend Const TextPaddingX As Double = 0.05
    ''' <summary>Space above and below the text in a column cell.</summary>
    Friend Const TextPaddingY As Double = 0.025
    ''' <summary>The gap after the title, the project block and each group.</summary>
    Friend Const Spacer As Double = 0.25
    ''' <summary>The gap after a group heading, an item type and the total bars.</summary>
    Friend Const SmallSpacer As Double = 0.1
    ''' <summary>How far item-type headings, column headers and rows sit in from the left margin.</summary>
    Friend Const ItemIndent As Double = 0.125
    ''' <summary>Text inset in the group heading band.</summary>
    Friend Const TitlePadding As Double = 0.05
    ''' <summary>Pen thickness of the title and group bands.</summary>
    Friend Const BorderSize As Double = 0.01

    ''' <summary>
    ''' A file name part unique to this moment: the time of day to the millisecond plus 12 random
    ''' letters and digits.
    ''' </summary>
    Friend Function generateHandle() As String
        Return DateTime.Now.ToString("HHmmssfff") & Guid.NewGuid.ToString("N").Substring(0, 12)
    End Function

    ''' <summary>
    ''' The spreadsheet letter of a zero-based column index: 0 is "A", 25 is "Z", 26 is "AA".
    ''' </summary>
    Friend Function getColumnLetter(ByVal columnIndex As Integer) As String
        Dim letters As String = ""
        Dim n As Integer = columnIndex + 1
        Do While n > 0
            letters = Chr(65 + ((n - 1) Mod 26)) & letters
            n = (n - 1) \ 26
        Loop
        Return letters
    End Function

    ''' <summary>
    ''' One CSV value: a value holding a comma, a quote or a line break is put in quotes, with its
    ''' quotes doubled, so "$1,234.00" stays one column. Nothing is written as an empty value.
    ''' </summary>
    Friend Function csvValue(ByVal value As String) As String
        If value Is Nothing Then Return ""
        If value.IndexOfAny(New Char() {","c, """"c, vbCr(0), vbLf(0)}) < 0 Then Return value
        Return """" & value.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' One CSV line of the values in order.
    ''' </summary>
    Friend Function csvLine(ByVal ParamArray values() As String) As String
        Return String.Join(",", values.Select(AddressOf csvValue))
    End Function

End Module
