''' <summary>
''' The drainage calculations' rainfall map, enlarged. Type is the index of the map chosen there.
''' </summary>
Public Class CsRainfallMaps

    Public Type As Integer

    Private Sub CsRainfallMaps_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case Type
            Case 0
                Text = "100 Year Rainfall Map - United States"
                picMap.Image = My.Resources.RainfallMaps.US_Rainfall
        End Select
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
