''' <summary>
''' The form lists a document's evaluation errors in a grouped list view, with each error's X and Y
''' coordinates. Selecting a row draws a red cross on the document's evaluation visual at that
''' error's point and zooms the document there. Assigning Errors fills the list, and each row's Tag
''' keeps its error object so that selection can find the point again. Document must be set before
''' the form loads or a row is selected, because loading, selecting and closing all draw on
''' Document.evalVisual. Closing clears the marker and saves the window settings.
''' </summary>
Public Class CsEvalForm

    Private pDoc As CsDocument 'stores the document object
    Private pErrors As New Collection 'stores the error objects

    Public Property Document() As CsDocument
        Get
            Document = pDoc
        End Get
        Set(ByVal value As CsDocument)
            pDoc = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this adds rows to lvMain without removing earlier ones, so assigning twice shows
    ''' both sets of errors.
    ''' </summary>
    Public Property Errors() As Collection
        Get
            Errors = pErrors
        End Get
        Set(ByVal value As Collection)

            'stores the errors into the member
            pErrors = value

            For Each formError As CsEvalError In Errors

                Dim errorItem As ListViewItem

                ' The error type picks the row's image index and its group: mainline and lateral
                ' pipe errors go to group 0, and the other component errors go to group 1. For
                ' example, a Sprinkler error gets image 6 in group 1.
                Select Case formError.Type
                    Case CsEvalError.CsEvalErrorType.MainlinePipe
                        errorItem = lvMain.Items.Add("", 0)
                        errorItem.Group = lvMain.Groups(0)
                        errorItem.Tag = formError
                    Case CsEvalError.CsEvalErrorType.LateralPipe
                        errorItem = lvMain.Items.Add("", 1)
                        errorItem.Group = lvMain.Groups(0)
                        errorItem.Tag = formError
                    Case CsEvalError.CsEvalErrorType.WaterSource
                        errorItem = lvMain.Items.Add("", 2)
                        errorItem.Group = lvMain.Groups(1)
                        errorItem.Tag = formError
                    Case CsEvalError.CsEvalErrorType.Backflow
                        errorItem = lvMain.Items.Add("", 3)
                        errorItem.Group = lvMain.Groups(1)
                        errorItem.Tag = formError
                    Case CsEvalError.CsEvalErrorType.MasterValve
                        errorItem = lvMain.Items.Add("", 4)
                        errorItem.Group = lvMain.Groups(1)
                        errorItem.Tag = formError
                    Case CsEvalError.CsEvalErrorType.Valve
                        errorItem = lvMain.Items.Add("", 5)
                        errorItem.Group = lvMain.Groups(1)
                        errorItem.Tag = formError
                    Case CsEvalError.CsEvalErrorType.Filter
                        errorItem = lvMain.Items.Add("", 5)
                        errorItem.Group = lvMain.Groups(1)
                        errorItem.Tag = formError
                    Case CsEvalError.CsEvalErrorType.Sprinkler
                        errorItem = lvMain.Items.Add("", 6)
                        errorItem.Group = lvMain.Groups(1)
                        errorItem.Tag = formError
                End Select
                ' X and Y are rounded to two decimals for the second and third columns, so 12.3456
                ' shows as 12.35.
                errorItem.SubItems.Add(CStr(Math.Round(formError.ErrorPoint.X, 2)))
                errorItem.SubItems.Add(CStr(Math.Round(formError.ErrorPoint.Y, 2)))

            Next

        End Set
    End Property

    Private Sub FormEvalErrors_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'clear the marker
        clearMarker()
        'save the window settings
        modDatabaseFunctions.SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' clearMarker runs here, so Document must already be assigned when the form is shown.
    ''' </summary>
    Private Sub FormEvalErrors_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        'clear the marker
        clearMarker()
        'load the window settings
        modDatabaseFunctions.LoadFormSettings(Me)

        ' scale the columns by the dpi scale factor
        Dim i As Integer

        ' Each column width is multiplied by the DPI factor, so a 100-pixel column becomes 150 at
        ' a factor of 1.5.
        For i = 0 To lvMain.Columns.Count - 1
            lvMain.Columns(i).Width = CInt(lvMain.Columns(i).Width * DpiScaleFactor)
        Next

    End Sub

    Private Sub btnMark_Click(sender As System.Object, e As System.EventArgs)
        If lvMain.SelectedItems.Count > 0 Then
            ' The Tag holds the CsEvalError that the Errors setter stored on the row.
            Dim formError As CsEvalError = lvMain.SelectedItems(0).Tag
            drawMarker(formError.ErrorPoint)
            Document.ZoomToPoint(formError.ErrorPoint)
        End If
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The marker is an X made of two diagonals reaching 2 feet either side of the point, which
    ''' makes it 4 feet across. It is drawn with a half-foot-wide red pen at alpha 150 of 255.
    ''' </summary>
    Private Sub drawMarker(markerPoint As Windows.Point)

        Dim visualContext As Windows.Media.DrawingContext
        Dim newPen As New System.Windows.Media.Pen(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(150, 255, 0, 0)), modConversions.convFeetToUnits(0.5))
        Dim markerWidth As Double = modConversions.convFeetToUnits(2.0)

        ' RenderOpen replaces whatever the visual held before, so only one marker is visible at a
        ' time.
        visualContext = Document.evalVisual.RenderOpen()

        visualContext.DrawLine(newPen, New Windows.Point(markerPoint.X - markerWidth, markerPoint.Y - markerWidth), New Windows.Point(markerPoint.X + markerWidth, markerPoint.Y + markerWidth))
        visualContext.DrawLine(newPen, New Windows.Point(markerPoint.X - markerWidth, markerPoint.Y + markerWidth), New Windows.Point(markerPoint.X + markerWidth, markerPoint.Y - markerWidth))

        visualContext.Close()

    End Sub

    Private Sub clearMarker()
        ' Opening and closing the context without drawing anything leaves the visual empty.
        Dim visualContext As Windows.Media.DrawingContext = Document.evalVisual.RenderOpen()

        visualContext.Close()
    End Sub

    ''' <summary>
    ''' The first selected row is marked and zoomed to. When the selection becomes empty, the marker
    ''' is removed instead.
    ''' </summary>
    Private Sub lvMain_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvMain.SelectedIndexChanged
        If lvMain.SelectedItems.Count > 0 Then
            Dim formError As CsEvalError = lvMain.SelectedItems(0).Tag
            drawMarker(formError.ErrorPoint)
            Document.ZoomToPoint(formError.ErrorPoint)
        Else
            clearMarker()
        End If
    End Sub

End Class
