Imports System.Drawing
Imports QuavaVio

''' <summary>
''' Thumbnails fitted into a frame (CsThumbnailImage), as the symbol browsers show them.
''' </summary>
Public Class ThumbnailTests

    ''' <summary>
    ''' A red picture with a blue left edge, twice as wide as high, fitted into 100x100 with a
    ''' border: the blue edge shows inside the border and the border's right side is drawn.
    ''' </summary>
    <Fact>
    Public Sub FittedThumbnail_KeepsLeftEdgeAndRightBorder()
        Dim path As String = IO.Path.GetTempFileName()
        Using picture As New Bitmap(96, 48)
            Using g As Graphics = Graphics.FromImage(picture)
                g.Clear(Color.Red)
                g.FillRectangle(Brushes.Blue, 0, 0, 2, 48)
            End Using
            picture.Save(path, Imaging.ImageFormat.Png)
        End Using
        Using thumb As Bitmap = CsThumbnailImage.GetThumbnailFromFileImage(path, CsThumbnailImage.CsThumbnailImageSize.Large, New Size(100, 100), Color.White, 1)
            Dim leftEdge As Color = thumb.GetPixel(2, 50)
            Assert.True(leftEdge.B > leftEdge.R, "left edge lost: " & leftEdge.ToString())
            Assert.Equal(Color.Black.ToArgb(), thumb.GetPixel(99, 50).ToArgb())
        End Using
        IO.File.Delete(path)
    End Sub

End Class
