''' <summary>
''' Holds either an "inherited" marker or an explicit WPF color, and converts it to and from
''' comma-separated text. FromString sets both fields, ToString reads them back, and Clone copies
''' them into a new instance.
''' </summary>
Public Class CsColor
    Public Inherited As Boolean = True
    Public Color As System.Windows.Media.Color = Windows.Media.Colors.Black

    Public Function FromString(ColorString As String) As CsColor
        ' The keyword match ignores case. When the value is inherited, Color keeps whatever value
        ' it already had.
        If ColorString.ToUpper = "INHERITED" Then
            Inherited = True
        Else
            Inherited = False
            Try
                Dim sa() As String = ColorString.Split(",")
                If sa.Length = 3 Then 'If only RGB is provided
                    Color = Windows.Media.Color.FromRgb(sa(0), sa(1), sa(2))
                ElseIf sa.Length = 4 Then 'Use if list includes opacity
                    ' With four parts the first one is alpha, so "128,255,0,0" gives red at about
                    ' half opacity. A part that is outside 0–255 or not numeric throws during
                    ' conversion, and the Catch then uses black.
                    Color = Windows.Media.Color.FromArgb(sa(0), sa(1), sa(2), sa(3))
                Else 'If an unstandard format, use black
                    Color = Windows.Media.Colors.Black
                End If
            Catch ex As Exception
                Color = Windows.Media.Colors.Black
            End Try
        End If
    End Function

    Public Overloads Function ToString() As String
        If Inherited = True Then
            Return "Inherited"
        Else
            Return Color.R & "," & Color.G & "," & Color.B
        End If
    End Function

    Public Overloads Function Clone() As Object
        Dim c As New CsColor

        c.Inherited = Inherited
        c.Color = Color

        Return c
    End Function

End Class
