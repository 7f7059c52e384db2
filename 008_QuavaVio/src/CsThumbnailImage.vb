' Fetches Windows shell thumbnails for a file path through ShellFile. The two-argument overload
' returns the raw thumbnail bitmap at one of four shell sizes, or Nothing when the shell call
' throws. The five-argument overload calls it, then letterboxes the result into a new 24-bit
' bitmap of fitSize filled with backgroundColor. It keeps the thumbnail's aspect ratio with a
' one-pixel margin on the constraining side and can add a black border around the drawn image.
Option Explicit On

Imports Microsoft.WindowsAPICodePack.Shell

Public Class CsThumbnailImage
    Public Enum CsThumbnailImageSize
        Small
        Medium
        Large
        ExtraLarge
    End Enum

    ''' <summary>
    ''' Any exception is swallowed and leaves bmp as Nothing. The ShellFile is disposed in either
    ''' case before returning.
    ''' </summary>
    Public Shared Function GetThumbnailFromFileImage(ByVal path As String, ByVal size As CsThumbnailImageSize) As System.Drawing.Bitmap
        Dim bmp As System.Drawing.Bitmap
        Dim f As ShellFile
        Try
            f = ShellFile.FromFilePath(path)
            Select Case size
                Case CsThumbnailImageSize.Small
                    bmp = f.Thumbnail.SmallBitmap
                Case CsThumbnailImageSize.Medium
                    bmp = f.Thumbnail.MediumBitmap
                Case CsThumbnailImageSize.Large
                    bmp = f.Thumbnail.LargeBitmap
                Case CsThumbnailImageSize.ExtraLarge
                    bmp = f.Thumbnail.ExtraLargeBitmap
            End Select
        Catch ex As Exception

        End Try
        If f IsNot Nothing Then f.Dispose()
        Return bmp
    End Function
    Public Shared Function GetThumbnailFromFileImage(ByVal path As String, ByVal size As CsThumbnailImageSize, ByVal fitSize As System.Drawing.Size, ByVal backgroundColor As System.Drawing.Color, ByVal borderSize As Single) As System.Drawing.Bitmap
        Dim bk As New System.Drawing.Bitmap(fitSize.Width, fitSize.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim g As System.Drawing.Graphics
        Dim s As New System.Drawing.Rectangle
        Dim d As New System.Drawing.Rectangle
        Dim t As System.Drawing.Bitmap
        g = System.Drawing.Graphics.FromImage(bk)
        g.Clear(backgroundColor)
        Try
            t = GetThumbnailFromFileImage(path, size)
            s = New System.Drawing.Rectangle(0, 0, t.Width, t.Height)
            ' Compares the width and height ratios to pick the constraining side. Example: a
            ' 200x100 thumbnail into 100x80 gives 2 versus 1.25, so it fits to width and is drawn
            ' 98 wide and 50 high at X 1, Y 15.
            If t.Width / bk.Width < t.Height / bk.Height Then
                'need to fit to height
                d.Width = bk.Height / t.Height * t.Width
                d.Height = bk.Height - 2
                d.X = (bk.Width - d.Width) / 2
                d.Y = 1
            Else
                'need to fit to width
                d.Width = bk.Width - 2
                d.Height = bk.Width / t.Width * t.Height
                d.X = 1
                d.Y = (bk.Height - d.Height) / 2
            End If
            g.DrawImage(t, d, s, Drawing.GraphicsUnit.Pixel)
            If borderSize > 0 Then
                Using p As New System.Drawing.Pen(System.Drawing.Brushes.Black, borderSize)
                    g.DrawRectangle(p, d)
                End Using
            End If
            g.Dispose()
            t.Dispose()
        Catch ex As Exception
            Try
                g.Dispose()
            Catch ex2 As Exception

            End Try
        End Try
        ' bk is returned even when the thumbnail step fails, for example when the first overload
        ' returns Nothing and reading t.Width throws. The caller then gets only the background
        ' fill.
        Return bk
    End Function
    Public Sub New()
        MyBase.New()

    End Sub
End Class
