''' <summary>
''' Draws a document tab in csApp.panelDocuments whose style and opacity follow its selection,
''' closability, drag and icon-kind properties. Assigning Document shows the document's FileName and
''' links the document back to this header. Pressing a Document-type header and moving more than 5
''' units starts a drag-and-drop move, and DragOver on another header reorders the panel so the
''' dragged header lands just before that header. Releasing the mouse asks csApp to activate this
''' header, unless the close label was clicked, which asks csApp to close it.
''' </summary>
Public Class CsDocumentHeader

    Public Enum HeaderTypeEnum
        Startup
        Document
    End Enum

    Private _document As CsDocument
    Private _header As String = ""
    Private _isClosable As Boolean = True
    Private _isSelected As Boolean = False
    Private _isDragging As Boolean = False
    Private _headerType As HeaderTypeEnum = HeaderTypeEnum.Document
    ''' <summary>
    ''' Drag state: mouseDown and mdPoint hold the press and its position relative to this control;
    ''' cancelMouseUp is set by the close label so the release that follows does not activate this
    ''' header.
    ''' </summary>
    Private mouseDown As Boolean
    Private mdPoint As System.Windows.Point
    Private cancelMouseUp As Boolean

    Public Property Document As CsDocument
        Get
            Return _document
        End Get
        Set(ByVal value As CsDocument)
            ' value must not be Nothing, since its FileName is read and its DocumentHeader is set
            ' right after.
            _document = value
            Header = _document.FileName
            _document.DocumentHeader = Me
        End Set
    End Property

    Public Property Header As String
        Get
            Return _header
        End Get
        Set(ByVal value As String)
            _header = value
            lblHeader.Content = _header
        End Set
    End Property

    Public Property IsClosable As Boolean
        Get
            Return _isClosable
        End Get
        Set(ByVal value As Boolean)
            _isClosable = value
            If _isClosable Then
                lblClose.Visibility = Windows.Visibility.Visible
            Else
                lblClose.Visibility = Windows.Visibility.Collapsed
            End If
        End Set
    End Property

    Public Property IsSelected As Boolean
        Get
            Return _isSelected
        End Get
        Set(ByVal value As Boolean)
            _isSelected = value
            If _isSelected Then
                borderMain.Style = FindResource("Selected")
            Else
                borderMain.Style = FindResource("NotSelected")
            End If
        End Set
    End Property

    Public Property IsDragging As Boolean
        Get
            Return _isDragging
        End Get
        Set(ByVal value As Boolean)
            _isDragging = value
            If _isDragging Then
                Me.Opacity = 0.75
            Else
                Me.Opacity = 1
            End If
        End Set
    End Property

    Public Property HeaderType
        Get
            Return _headerType
        End Get
        Set(ByVal value)
            _headerType = value
            Select Case _headerType
                Case HeaderTypeEnum.Startup
                    imgIcon.Style = FindResource("Startup")
                Case HeaderTypeEnum.Document
                    imgIcon.Style = FindResource("Document")
            End Select
        End Set
    End Property


    Public ReadOnly Property Index As Integer
        Get
            ' Linear search for this control in the panel's Children; if it is not found the
            ' result stays 0, the same as for the first child.
            Dim i As Integer = 0
            For n As Integer = 0 To csApp.panelDocuments.Children.Count - 1
                If csApp.panelDocuments.Children(n) Is Me Then
                    i = n
                    Exit For
                End If
            Next
            Return i
        End Get
    End Property

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub lblClose_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        e.Handled = True
        ' Set before closing so the mouse-up that follows skips setActiveDocumentHeader for this
        ' header.
        cancelMouseUp = True
        csApp.closeDocumentHeader(Me)
    End Sub

    Private Sub UserControl_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        ' Only Document headers arm a drag; a Startup header can still be activated on release but
        ' never moved.
        If HeaderType = HeaderTypeEnum.Document Then
            mouseDown = True
            mdPoint = e.GetPosition(Me)
        End If
        e.Handled = True
    End Sub

    Private Sub UserControl_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        If Not cancelMouseUp Then
            csApp.setActiveDocumentHeader(Me)
        End If
        mouseDown = False
        IsDragging = False
        e.Handled = True
    End Sub

    Private Sub UserControl_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs)
        If mouseDown Then
            Dim pos As System.Windows.Point = e.GetPosition(Me)
            ' A change of more than 5 units on either axis starts the drag, e.g. moving from
            ' (10,10) to (16,11) gives a 6-unit X change.
            If Math.Abs(mdPoint.X - pos.X) > 5 Or Math.Abs(mdPoint.Y - pos.Y) > 5 Then
                initDragDrop()
            End If
        End If
    End Sub

    Private Sub initDragDrop()
        IsDragging = True
        ' DoDragDrop blocks until the drop ends, so the flags below are cleared only after the
        ' move finishes; the header itself is the data object.
        Dim dde As System.Windows.DragDropEffects = System.Windows.DragDrop.DoDragDrop(Me, Me, System.Windows.DragDropEffects.Move)
        IsDragging = False
        mouseDown = False
    End Sub

    Private Sub UserControl_DragOver(sender As Object, e As System.Windows.DragEventArgs)
        Dim data As CsDocumentHeader = e.Data.GetData(GetType(CsDocumentHeader))
        If Not data Is Nothing AndAlso Not data Is Me Then
            Dim oldIndex = data.Index
            Dim newIndex = Index
            Dim diff = newIndex - oldIndex
            ' Reorders only when the target is not the first child and the dragged header is not
            ' already directly before it. Example: dragged at 1, target at 3: removing index 1
            ' shifts the target to 2, so inserting at newIndex - 1 = 2 puts the dragged header
            ' just before it; dragged at 3, target at 1 inserts at 1, also before the target.
            If newIndex > 0 And diff <> 1 Then
                csApp.panelDocuments.Children.Remove(data)
                If newIndex > oldIndex Then
                    csApp.panelDocuments.Children.Insert(newIndex - 1, data)
                Else
                    csApp.panelDocuments.Children.Insert(newIndex, data)
                End If
            End If
        End If
    End Sub

End Class
