''' <summary>
''' Holds one backup file's name, last write time and byte size, and turns the size into a kilobyte
''' string for display.
''' </summary>
Public Class CsDrawingBackupItem

    Public Property FileName As String
    Public Property LastWriteTime As DateTime
    Public Property Size As Long
    Public ReadOnly Property SizeDescription As String
        Get
            ' Bytes are divided by 1000, not 1024, and rounded up, so 1,500 bytes show as 2 KB.
            Return CLng(Math.Ceiling(Me.Size / 1000)).ToString("###,###", System.Globalization.CultureInfo.CurrentCulture) & " KB"
        End Get
    End Property

    ''' <summary>
    ''' Leaves every property at its default, so each is set afterwards.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Size keeps its default of zero here, so SizeDescription counts no bytes until Size is
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal _fileName As String, _lastWriteTime As DateTime)
        Me.FileName = _fileName
        Me.LastWriteTime = _lastWriteTime
    End Sub
    Public Sub New(ByVal _fileName As String, _lastWriteTime As DateTime, ByVal _size As Long)
        Me.FileName = _fileName
        Me.LastWriteTime = _lastWriteTime
        Me.Size = _size
    End Sub

End Class
