Imports System.Windows.Media.Imaging

''' <summary>
''' Image and thumbnail reading used while drawings load and by the image and symbol dialogs.
''' </summary>
Partial Module modDocumentSaveAndLoad

    ''' <summary>
    ''' Set by the broken image reference dialog ("skip all") so that the rest of a load no longer
    ''' asks for missing image files.
    ''' </summary>
    Friend skipBrokenImageReferences As Boolean

    ''' <summary>
    ''' Reads an image file whole into memory, so the file is not kept open or locked and a file
    ''' changed on disk is read again rather than taken from the image cache.
    ''' </summary>
    Public Function GetBitmapImage(ByVal fileName As String) As BitmapImage
        Dim bmp As New BitmapImage
        bmp.BeginInit()
        bmp.CacheOption = BitmapCacheOption.OnLoad
        bmp.CreateOptions = BitmapCreateOptions.IgnoreImageCache
        bmp.UriSource = New Uri(IO.Path.GetFullPath(fileName))
        bmp.EndInit()
        bmp.Freeze()
        Return bmp
    End Function

    ''' <summary>
    ''' The shell thumbnail of a drawing file, fitted into a white width x height picture. When the
    ''' file has no thumbnail the picture stays white.
    ''' </summary>
    Public Function GetDrawingThumbnailFromFile(ByVal fileName As String, ByVal width As Integer, ByVal height As Integer) As System.Drawing.Bitmap
        Return CsThumbnailImage.GetThumbnailFromFileImage(fileName, CsThumbnailImage.CsThumbnailImageSize.Large, New System.Drawing.Size(width, height), System.Drawing.Color.White, 0)
    End Function

End Module
