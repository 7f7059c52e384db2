' Defines a raster-image drawing entity that places a WPF bitmap in a document, a symbol or a
' symbol reference. Each constructor attaches the entity's visuals to the right container. The
' bitmap is always drawn centred on the local origin, and one scale–rotate–translate transform
' group places it in the world. OffsetEntity, RotateEntity and the ScaleEntity methods are the
' only code that rebuilds that group, and the InsertionPoint, Rotation, Scale, Width and Height
' setters all route through them. Update redraws the picture, its outline and its grips;
' GripHitTest and MoveGripPoint turn grip drags into scaling or rotation. Save and Load stream the
' placement in a revision-gated binary layout and can carry the bitmap inline as PNG.
Imports System.Windows
Imports System.Windows.Media

Public Class CsImage
Inherits CsEntity

#Region "Declarations"

    ''' <summary>
    ''' Path the bitmap was read from, or "Embedded" when the BitmapImage constructor is used;
    ''' SaveImageToFile writes here and picks the encoder from its extension.
    ''' </summary>
    Private pFileName As String = ""
    ''' <summary>
    ''' Bitmap drawn in local coordinates over the rectangle (-w/2, -h/2, w, h); every corner, side
    ''' and size property reads its Width and Height, so those members throw while it is Nothing
    ''' (for example after a failed file load).
    ''' </summary>
    Private pImage As System.Windows.Media.Imaging.BitmapSource
    Private pType As CsImageType
    ''' <summary>
    ''' World position of the picture's centre; only OffsetEntity, RotateEntity, ScaleEntity and
    ''' ScaleEntity2 assign it, so the visual transforms and this point stay in step.
    ''' </summary>
    Private pInsertionPoint As Point
    ''' <summary>
    ''' Current uniform scale applied by the transform group; the Scale setter divides by it to get
    ''' a relative factor, so it must stay non-zero.
    ''' </summary>
    Friend pScale As Double = 1
    Private pRotation As Double
    ''' <summary>
    ''' Opacity in percent, 100 meaning fully opaque; the Opacity setter converts it to the 0–1
    ''' range WPF visuals use.
    ''' </summary>
    Private pOpacity As Integer = 100
    Private pIsMoving As Boolean
    ''' <summary>
    ''' Chooses between carrying the bitmap inline and referring to FileName: Save appends PNG
    ''' bytes, Load reads them back, and Clone copies the bitmap instead of reloading the file.
    ''' </summary>
    Public ImageEmbedded As Boolean
    Friend UnscaledImage As System.Windows.Media.Imaging.BitmapSource
    Friend UnscaledImageScale As Double
    Friend InsertionPointSet As Boolean
    Friend UnitPoint1Set As Boolean
    Friend UnitPoint2Set As Boolean
    Friend UnitPoint1 As Point
    Friend UnitPoint2 As Point
    ''' <summary>
    ''' Second copy of the image that receives the same transform group as MainVisual; only
    ''' background images add it to the document's BackgroundTransVisual, and Update draws into it
    ''' only while unselected.
    ''' </summary>
    Friend TransVisual As Media.DrawingVisual = New Media.DrawingVisual

    ''' <summary>
    ''' Builds only the placement and the visual tree; pImage stays Nothing here, and in the shown
    ''' code it is filled later by Load (when ImageEmbedded is set) or through the Image property.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object, ByVal ImageType As CsImageType, ByVal HasEmbeddedImage As Boolean)
        Parent = ParentContainer
        Handle = generateHandle()
        EntityVisual.Children.Add(MainVisual)
        pType = ImageType
        ' A background image gets the locked "Background Image" layer and the background
        ' containers when owned by a document; under a symbol or symbol reference it is turned
        ' into a floating image attached to the parent's visual.
        If ImageType = CsImageType.Background Then
            Select Case ParentType
                Case CsParentType.Document
                    Document = Parent
                    SheetNumber = Document.ActiveSheetNumber
                    Document.SetLayer("Background Image", CsLayer.CsLayerType.General)
                    Document.Layers("Background Image").Locked = True
                    Layer = "Background Image"
                    Document.BackgroundVisual.Children.Add(EntityVisual)
                    Document.BackgroundTransVisual.Children.Add(TransVisual)
                Case CsParentType.Symbol
                    pType = CsImageType.Floating
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
                Case CsParentType.SymbolReference
                    pType = CsImageType.Floating
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
            End Select
        Else
            Select Case ParentType
                Case CsParentType.Document
                    Document = Parent
                    SheetNumber = Document.ActiveSheetNumber
                    Layer = Parent.ActiveLayer.Name
                    ' Floating document images on a master sheet go into MasterDrawing, all others
                    ' into Drawing; Delete tries both containers for this reason.
                    If Document.Sheets(SheetNumber).IsMasterSheet Then
                        Document.MasterDrawing.Children.Add(EntityVisual)
                    Else
                        Document.Drawing.Children.Add(EntityVisual)
                    End If
                Case CsParentType.Symbol
                    Document = Parent.Document
                Case CsParentType.SymbolReference
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Loads the bitmap from a file, resolving a missing path first, and then renders it into both
    ''' the main and the selection visual; on any failure it returns with pImage set to Nothing, and
    ''' nothing is drawn.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object, ByVal ImageType As CsImageType, ByVal ImageFileName As String)
        Parent = ParentContainer
        Handle = generateHandle()
        EntityVisual.Children.Add(MainVisual)
        pFileName = ImageFileName
        pType = ImageType
        If ImageType = CsImageType.Background Then
            Select Case ParentType
                Case CsParentType.Document
                    Document = Parent
                    SheetNumber = Document.ActiveSheetNumber
                    Document.SetLayer("Background Image", CsLayer.CsLayerType.General)
                    Document.Layers("Background Image").Locked = True
                    Layer = "Background Image"
                    Document.BackgroundVisual.Children.Add(EntityVisual)
                    Document.BackgroundTransVisual.Children.Add(TransVisual)
                Case CsParentType.Symbol
                    pType = CsImageType.Floating
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
                Case CsParentType.SymbolReference
                    pType = CsImageType.Floating
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
            End Select
        Else
            Select Case ParentType
                Case CsParentType.Document
                    Document = Parent
                    SheetNumber = Document.ActiveSheetNumber
                    Layer = Parent.ActiveLayer.Name
                    If Document.Sheets(SheetNumber).IsMasterSheet Then
                        Document.MasterDrawing.Children.Add(EntityVisual)
                    Else
                        Document.Drawing.Children.Add(EntityVisual)
                    End If

                Case CsParentType.Symbol
                    Document = Parent.Document
                Case CsParentType.SymbolReference
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
            End Select
        End If
        ' A path that no longer exists is retried as the name part from getFileNameFromFullPath
        ' inside the document's folder, so a drawing moved together with its images still finds
        ' them.
        If IO.File.Exists(pFileName) Then
            'Do nothing
        Else
            Dim filePath As String = getFileNameFromFullPath(pFileName, True)
            Dim newFilename As String = Document.Path & "\" & filePath
            If IO.File.Exists(newFilename) Then
                pFileName = newFilename
            Else
                ' Only when skipBrokenImageReferences is off does the user get a dialog; answering
                ' Yes takes the path the user picked, while any other answer leaves the entity
                ' without a bitmap.
                If Not skipBrokenImageReferences Then
                    Dim frmBrokenImageReference As New CsBrokenImageReference
                    frmBrokenImageReference.LastImagePath = pFileName
                    If frmBrokenImageReference.ShowDialog() = DialogResult.Yes Then
                        pFileName = frmBrokenImageReference.ImagePath
                    Else
                        pImage = Nothing
                        Exit Sub
                    End If
                Else
                    pImage = Nothing
                    Exit Sub
                End If
            End If
        End If
        ' A file that exists but cannot be decoded is reported in a message box and treated like a
        ' missing image, instead of failing the construction.
        Try
            pImage = GetBitmapImage(pFileName)
        Catch ex As Exception
            MsgBox("Error loading image file:  " & ex.Message & vbNewLine & vbNewLine & "Path:  " & pFileName)
            pImage = Nothing
        End Try
        If pImage Is Nothing Then
            Exit Sub
        Else
            ' The same centred rectangle is drawn into MainVisual and SelectionVisual, so
            ' switching between selected and unselected drawing needs no reload.
            Dim drawingContext As System.Windows.Media.DrawingContext = MainVisual.RenderOpen()
            drawingContext.DrawImage(pImage, New Rect(-pImage.Width / 2, -pImage.Height / 2, pImage.Width, pImage.Height))
            drawingContext.Close()
            drawingContext = SelectionVisual.RenderOpen()
            drawingContext.DrawImage(pImage, New Rect(-pImage.Width / 2, -pImage.Height / 2, pImage.Width, pImage.Height))
            drawingContext.Close()
        End If
    End Sub

    ''' <summary>
    ''' Wraps a bitmap already in memory, marked by the file name "Embedded"; the image argument
    ''' must not be Nothing because its Width and Height are read right away.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object, ByVal ImageType As CsImageType, ByVal image As Windows.Media.Imaging.BitmapImage)
        Parent = ParentContainer
        Handle = generateHandle()
        EntityVisual.Children.Add(MainVisual)
        pFileName = "Embedded"
        pType = ImageType
        If ImageType = CsImageType.Background Then
            Select Case ParentType
                Case CsParentType.Document
                    Document = Parent
                    SheetNumber = Document.ActiveSheetNumber
                    Document.SetLayer("Background Image", CsLayer.CsLayerType.General)
                    Document.Layers("Background Image").Locked = True
                    Layer = "Background Image"
                    Document.BackgroundVisual.Children.Add(EntityVisual)
                    Document.BackgroundTransVisual.Children.Add(TransVisual)
                Case CsParentType.Symbol
                    pType = CsImageType.Floating
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
                Case CsParentType.SymbolReference
                    pType = CsImageType.Floating
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
            End Select
        Else
            Select Case ParentType
                Case CsParentType.Document
                    Document = Parent
                    SheetNumber = Document.ActiveSheetNumber
                    Layer = Parent.ActiveLayer.Name
                    If Document.Sheets(SheetNumber).IsMasterSheet Then
                        Document.MasterDrawing.Children.Add(EntityVisual)
                    Else
                        Document.Drawing.Children.Add(EntityVisual)
                    End If
                Case CsParentType.Symbol
                    Document = Parent.Document
                Case CsParentType.SymbolReference
                    Document = Parent.Document
                    Parent.EntityVisual.Children.Add(EntityVisual)
            End Select
        End If
        pImage = image
        Dim drawingContext As System.Windows.Media.DrawingContext = MainVisual.RenderOpen()
        drawingContext.DrawImage(pImage, New Rect(-pImage.Width / 2, -pImage.Height / 2, pImage.Width, pImage.Height))
        drawingContext.Close()
        drawingContext = SelectionVisual.RenderOpen()
        drawingContext.DrawImage(pImage, New Rect(-pImage.Width / 2, -pImage.Height / 2, pImage.Width, pImage.Height))
        drawingContext.Close()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Local points run through TransformPoint, which flips Y. Example: w=200, h=100, Scale 1,
    ''' Rotation 0, centre (10,10) gives local (-100, 50) → (-100, -50) → world (-90, -40).
    ''' </summary>
    Public ReadOnly Property BottomLeft As Point
        Get
            Return TransformPoint(New Point(-pImage.Width / 2, pImage.Height / 2), Scale, Rotation)
        End Get
    End Property

    Public ReadOnly Property BottomRight As Point
        Get
            Return TransformPoint(New Point(pImage.Width / 2, pImage.Height / 2), Scale, Rotation)
        End Get
    End Property

    Public ReadOnly Property TopLeft As Point
        Get
            Return TransformPoint(New Point(-pImage.Width / 2, -pImage.Height / 2), Scale, Rotation)
        End Get
    End Property

    Public ReadOnly Property TopRight As Point
        Get
            Return TransformPoint(New Point(pImage.Width / 2, -pImage.Height / 2), Scale, Rotation)
        End Get
    End Property

    Public ReadOnly Property Top As Point
        Get
            Return TransformPoint(New Point(0, -pImage.Height / 2), Scale, Rotation)
        End Get
    End Property

    Public ReadOnly Property Bottom As Point
        Get
            Return TransformPoint(New Point(0, pImage.Height / 2), Scale, Rotation)
        End Get
    End Property

    Public ReadOnly Property Left As Point
        Get
            Return TransformPoint(New Point(-pImage.Width / 2, 0), Scale, Rotation)
        End Get
    End Property

    Public ReadOnly Property Right As Point
        Get
            Return TransformPoint(New Point(pImage.Width / 2, 0), Scale, Rotation)
        End Get
    End Property

    Public Property FileName As String
        Get
            Return pFileName
        End Get
        Set(value As String)
            pFileName = value
        End Set
    End Property

    ''' <summary>
    ''' The setter only stores the bitmap; visuals keep their old drawing until Update runs.
    ''' </summary>
    Public Property Image As System.Windows.Media.Imaging.BitmapSource
        Get
            Return pImage
        End Get
        Set(value As System.Windows.Media.Imaging.BitmapSource)
            pImage = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not move the visual between containers, yet Delete reads Type to choose
    ''' which container to remove it from.
    ''' </summary>
    Public Property Type As CsImageType
        Get
            Return pType
        End Get
        Set(value As CsImageType)
            pType = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for any value other than Background or Floating.
    ''' </summary>
    Public ReadOnly Property TypeDescription As String
        Get
            Select Case Type
                Case CsImageType.Background
                    Return "Background"
                Case CsImageType.Floating
                    Return "Floating"
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The setter works through OffsetEntity with the difference from the current point. Example:
    ''' from (10,10) to (15,5) it passes (5,-5), and the transforms move with the point.
    ''' </summary>
    Public Property InsertionPoint As Point
        Get
            Return pInsertionPoint
        End Get
        Set(value As Point)
            Dim offset As Point
            offset.X = value.X - pInsertionPoint.X
            offset.Y = value.Y - pInsertionPoint.Y
            OffsetEntity(offset)
        End Set
    End Property

    ''' <summary>
    ''' The setter passes only the change in angle to RotateEntity, about the image's own centre, so
    ''' the centre stays put. Example: going from 30 to 45 rotates by 15.
    ''' </summary>
    Public Property Rotation As Double
        Get
            Return pRotation
        End Get
        Set(value As Double)
            Dim rotate As Double = value - pRotation
            RotateEntity(InsertionPoint, rotate)
        End Set
    End Property

    ''' <summary>
    ''' The setter turns an absolute scale into a relative factor about the centre. Example: pScale
    ''' 2 set to 3 calls ScaleEntity with 1.5.
    ''' </summary>
    Friend Property Scale As Double
        Get
            Return pScale
        End Get
        Set(value As Double)
            Dim scaleAmount As Double = value / pScale
            ScaleEntity(InsertionPoint, scaleAmount)
        End Set
    End Property

    ''' <summary>
    ''' The selection copy never gets more opaque than 0.5. Example: 80 gives main 0.8 and selection
    ''' 0.5; 30 gives 0.3 for both.
    ''' </summary>
    Public Property Opacity As Integer
        Get
            Return pOpacity
        End Get
        Set(value As Integer)
            pOpacity = value
            MainVisual.Opacity = pOpacity / 100
            If pOpacity > 50 Then
                SelectionVisual.Opacity = 0.5
            Else
                SelectionVisual.Opacity = pOpacity / 100
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter converts a target world width into a uniform scale. Example: a 200-pixel-wide
    ''' bitmap set to Width 100 becomes Scale 0.5, and Height scales with it.
    ''' </summary>
    Public Property Width() As Double
        Get
            Return pImage.Width * Scale
        End Get
        Set(value As Double)
            Scale = value / pImage.Width
        End Set
    End Property

    Public Property Height() As Double
        Get
            Return pImage.Height * Scale
        End Get
        Set(value As Double)
            Scale = value / pImage.Height
        End Set
    End Property

    Public Property IsMoving As Boolean
        Get
            Return pIsMoving
        End Get
        Set(value As Boolean)
            pIsMoving = value
        End Set
    End Property

#End Region

#Region "Subs and Functions"

    ''' <summary>
    ''' An embedded image is copied with its bitmap, which must really be a BitmapImage for the cast
    ''' to succeed. Any other image is rebuilt from FileName, so a missing file can bring up the
    ''' broken-reference dialog again.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim newImage As CsImage
        If ImageEmbedded Then
            newImage = New CsImage(ParentContainer, Type, CType(pImage.Clone, Windows.Media.Imaging.BitmapImage))
        Else
            newImage = New CsImage(ParentContainer, Type, FileName)
        End If
        newImage.SheetNumber = SheetNumber
        newImage.ImageEmbedded = ImageEmbedded
        newImage.Opacity = Opacity
        newImage.Layer = Layer
        newImage.InsertionPoint = InsertionPoint
        ' The new image starts at pScale 1 and rotation 0, so these setters apply the full source
        ' Scale and Rotation about the already copied insertion point.
        newImage.Scale = Scale
        newImage.Rotation = Rotation
        newImage.IsMoving = IsMoving
        newImage.InsertionPointSet = InsertionPointSet
        Return newImage
    End Function

    ''' <summary>
    ''' Removes the entity from every container it may be in. Each removal has its own Try block, so
    ''' one that fails or does not apply does not stop the rest.
    ''' </summary>
    Public Overrides Sub Delete(Optional CancelUndo As Boolean = False)
        pImage = Nothing
        UnscaledImage = Nothing
        Try
            If Type = CsImageType.Background Then
                Document.BackgroundVisual.Children.Remove(EntityVisual)
                Document.BackgroundTransVisual.Children.Remove(TransVisual)
            Else
                Document.Drawing.Children.Remove(EntityVisual)
            End If
        Catch ex As Exception

        End Try
        ' Attempted for every image, because a floating image on a master sheet lives in
        ' MasterDrawing instead of Drawing.
        Try
            Document.MasterDrawing.Children.Remove(EntityVisual)
        Catch ex As Exception

        End Try
        Try
            Document.Selection.SelectionVisual.Children.Remove(SelectionVisual)
        Catch ex As Exception

        End Try
        Try
            Document.Selection.GripVisual.Children.Remove(GripVisual)
        Catch ex As Exception

        End Try
        Try
            Document.Entities.Remove(Handle)
        Catch ex As Exception

        End Try
        Try
            If Document.Selection.Items.Contains(Handle) Then
                Document.Selection.Items.Remove(Handle)
            End If
        Catch ex As Exception

        End Try
        ' Unless undo is cancelled, the entity object is kept in Document.DeleteHold after
        ' removal, so it stays reachable once it is out of the drawing.
        If Not CancelUndo Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception
                'do nothing
            End Try
        End If
        ' Forces a collection right after the bitmap references above are dropped.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Builds a closed quadrilateral from the four transformed corners into the shared Path, so the
    ''' test follows the image's rotation and scale.
    ''' </summary>
    Public Overrides Function SelectHitTest(ByVal hitPoint As Point) As Boolean
        Dim f As New PathFigure()
        Dim b As New PathFigureCollection()
        Dim l As New PolyLineSegment()
        Dim p As New PointCollection()
        f.StartPoint = BottomLeft
        p.Add(BottomRight)
        p.Add(TopRight)
        p.Add(TopLeft)
        p.Add(BottomLeft)
        l.Points = p
        f.Segments.Add(l)
        b.Add(f)
        Path.Figures = b
        ' FillContains counts a point as inside when it is within 1 unit of the edge.
        If Path.FillContains(hitPoint, 1, ToleranceType.Absolute) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns 0–3 for the side grips, 4–7 for the corners, or -1 for none. All eight tests run and
    ''' the last match wins, so a corner beats a side when both are in range.
    ''' </summary>
    Public Overrides Function GripHitTest(hitPoint As Point) As Integer
        Dim gripPointSelected As Integer = -1
        Dim tmpDistance As Double 'cursor distance from grip point

        tmpDistance = getDistance(hitPoint, Top)
        ' World distance is multiplied by Document.Scale before it is compared with selDistance.
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 0 'Top

        tmpDistance = getDistance(hitPoint, Bottom)
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 1 'Bottom

        tmpDistance = getDistance(hitPoint, Left)
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 2 'Left

        tmpDistance = getDistance(hitPoint, Right)
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 3 'Right

        tmpDistance = getDistance(hitPoint, BottomLeft)
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 4 'Bottom Left

        tmpDistance = getDistance(hitPoint, BottomRight)
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 5 'Bottom Right

        tmpDistance = getDistance(hitPoint, TopLeft)
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 6 'Top Left

        tmpDistance = getDistance(hitPoint, TopRight)
        If tmpDistance * Document.Scale < selDistance Then gripPointSelected = 7 'Top Right

        Return gripPointSelected
    End Function

    ''' <summary>
    ''' Side grips (0–3) rescale the image uniformly; corner grips (4–7) rotate it about the
    ''' selection's handle point. Update then redraws the selection and its grips.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)
        Dim distance As Double
        Dim objDistance As Double
        If index < 4 Then
            ' Both axis lines through the centre are built twice as long as the cursor's distance
            ' from the centre, so each reaches past the cursor position.
            Dim axisDistance As Double = getDistance(InsertionPoint, toPoint) * 2
            Dim leftPoint As Point = getPointPolar(InsertionPoint, axisDistance, Rotation + 180)
            Dim rightPoint As Point = getPointPolar(InsertionPoint, axisDistance, Rotation)
            Dim topPoint As Point = getPointPolar(InsertionPoint, axisDistance, Rotation - 90)
            Dim bottomPoint As Point = getPointPolar(InsertionPoint, axisDistance, Rotation + 90)
            Select Case index
                Case 0
                    distance = nearestPointDistance(toPoint, leftPoint, rightPoint)
                    objDistance = getDistance(InsertionPoint, Top)
                Case 1
                    distance = nearestPointDistance(toPoint, leftPoint, rightPoint)
                    objDistance = getDistance(InsertionPoint, Bottom)
                Case 2
                    distance = nearestPointDistance(toPoint, topPoint, bottomPoint)
                    objDistance = getDistance(InsertionPoint, Left)
                Case 3
                    distance = nearestPointDistance(toPoint, topPoint, bottomPoint)
                    objDistance = getDistance(InsertionPoint, Right)
            End Select
            ' Scale is multiplied by the ratio of cursor distance to grip distance. Example: if
            ' nearestPointDistance returns 75 and the Top grip is 50 from the centre, Scale grows
            ' by 1.5.
            Scale *= distance / objDistance
        Else
            ' The angle added is the difference between the handle-to-cursor and handle-to-corner
            ' directions, so the dragged corner turns to follow the cursor.
            Dim cursorAngle As Double = getAngle(Document.Selection.HandlePoint, toPoint)
            Dim objAngle As Double
            Select Case index
                Case 4
                    objAngle = getAngle(Document.Selection.HandlePoint, BottomLeft)
                Case 5
                    objAngle = getAngle(Document.Selection.HandlePoint, BottomRight)
                Case 6
                    objAngle = getAngle(Document.Selection.HandlePoint, TopLeft)
                Case 7
                    objAngle = getAngle(Document.Selection.HandlePoint, TopRight)
            End Select
            Dim angle As Double = cursorAngle - objAngle
            RotateEntity(Document.Selection.HandlePoint, angle)
        End If
        Update(CsUpdateType.SelectionWithGrips)
    End Sub

    ''' <summary>
    ''' Record order: tag, type, file name, embedded flag, handle, layer, X, Y, scale, rotation,
    ''' opacity, sheet, overrideScale, overridedScale, then optional PNG data; Load must read the
    ''' same order.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As IO.BinaryWriter)
        bw.Write("CsImage")
        bw.Write(CInt(Type))
        bw.Write(FileName)
        bw.Write(ImageEmbedded)
        bw.Write(Handle)
        bw.Write(Layer)
        bw.Write(InsertionPoint.X)
        bw.Write(InsertionPoint.Y)
        bw.Write(Scale)
        bw.Write(Rotation)
        bw.Write(Opacity)
        bw.Write(SheetNumber)
        bw.Write(overrideScale)
        bw.Write(overridedScale)
        ' The embedded bitmap is re-encoded as interlaced PNG into memory first, so its length is
        ' known before the bytes are written.
        If ImageEmbedded Then
            Dim ms As New IO.MemoryStream
            Dim encoder As System.Windows.Media.Imaging.PngBitmapEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder
            encoder.Interlace = System.Windows.Media.Imaging.PngInterlaceOption.On
            encoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(Image))
            encoder.Save(ms)
            ' ms.Length is a Long, so the prefix is an 8-byte Int64, which Load reads with
            ' ReadInt64.
            bw.Write(ms.Length)
            ms.WriteTo(bw.BaseStream)
            ms.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Reading starts at the handle, so the tag, type, file name and embedded flag that Save writes
    ''' first must already have been consumed. ImageEmbedded must also be set before this runs.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As IO.BinaryReader, ByVal rev As Integer)
        Dim Len As Int64
        Handle = br.ReadString
        Layer = br.ReadString
        ' These go through the property setters, so every value read immediately rebuilds the
        ' visual transforms; X is read before Y because arguments are evaluated left to right.
        InsertionPoint = New Point(br.ReadDouble, br.ReadDouble)
        Scale = br.ReadDouble
        Rotation = br.ReadDouble
        ' Older revisions lack some fields. Opacity exists from revision 34, the sheet number from
        ' 10 and the scale overrides from 40; otherwise the defaults or current values are kept.
        If rev > 33 Then
            Opacity = br.ReadInt32
        Else
            Opacity = 100
        End If
        If rev > 9 Then SheetNumber = br.ReadInt32()
        If rev > 39 Then
            overrideScale = br.ReadBoolean()
            overridedScale = br.ReadDouble()
        End If
        ' The PNG bytes are written to a uniquely named file under the application's temp folder
        ' and decoded from there. A decoding failure leaves pImage as Nothing.
        If ImageEmbedded Then
            Dim tempImageFilename As String
            tempImageFilename = csApp.Path & "\temp\" & generateHandle() & ".png"
            Len = br.ReadInt64
            Dim tmp As New IO.FileStream(tempImageFilename, IO.FileMode.Create)
            ' CInt throws OverflowException if the stored length is beyond the Int32 range.
            tmp.Write(br.ReadBytes(CInt(Len)), 0, CInt(Len))
            tmp.Close()
            Try
                pImage = New System.Windows.Media.Imaging.BitmapImage(New Uri(tempImageFilename))
            Catch ex As Exception
                pImage = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the current bitmap to FileName and returns True only when a file was written.
    ''' </summary>
    Friend Function SaveImageToFile() As Boolean
        If IO.File.Exists(FileName) Then
            ' Only Yes continues; No or Cancel returns False without touching the file.
            If MsgBox("File already exists.  Do you want to overwrite it?", vbYesNoCancel, "Overwrite File") = vbYes Then
                'do nothing 
            Else
                Return False
            End If
        End If

        ' The text after the last dot, lowercased; a name with no dot yields the whole name and so
        ' ends in Case Else.
        Dim fileExtension As String = FileName.ToLower.Substring(FileName.LastIndexOf(".") + 1)
        Select Case fileExtension

            Case "bmp"
                Dim fs As IO.Stream = IO.File.Open(FileName, IO.FileMode.Create)
                Dim encoder As System.Windows.Media.Imaging.BmpBitmapEncoder = New System.Windows.Media.Imaging.BmpBitmapEncoder()
                encoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(Image))
                encoder.Save(fs)
                fs.Close()
            Case "jpg"
                Dim fs As IO.Stream = IO.File.Open(FileName, IO.FileMode.Create)
                Dim encoder As System.Windows.Media.Imaging.JpegBitmapEncoder = New System.Windows.Media.Imaging.JpegBitmapEncoder()
                ' JPEG quality is fixed at 80 on the encoder's 1–100 scale.
                encoder.QualityLevel = 80
                encoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(Image))
                encoder.Save(fs)
                fs.Close()
            Case "png"
                Dim fs As IO.Stream = IO.File.Open(FileName, IO.FileMode.Create)
                Dim encoder As System.Windows.Media.Imaging.PngBitmapEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder
                encoder.Interlace = System.Windows.Media.Imaging.PngInterlaceOption.On
                encoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(Image))
                encoder.Save(fs)
                fs.Close()
            Case "tif", "tiff"
                Dim fs As IO.Stream = IO.File.Open(FileName, IO.FileMode.Create)
                Dim encoder As System.Windows.Media.Imaging.TiffBitmapEncoder = New System.Windows.Media.Imaging.TiffBitmapEncoder
                encoder.Compression = Windows.Media.Imaging.TiffCompressOption.Default
                encoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(Image))
                encoder.Save(fs)
                fs.Close()
            Case Else
                MsgBox("Invalid file format.  File must have a BMP, JPG, PNG, or TIF extension.")
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Applies scale (with Y flipped), then rotation, then translation to the insertion point. This
    ''' is the same order as the visual transform group, so the computed corners and grips fall on
    ''' the drawn picture.
    ''' </summary>
    Private Function TransformPoint(ByVal BasePoint As Point, ByVal TransformScale As Double, ByVal TransformRotation As Double) As Object
        Dim transFormGroup As New Windows.Media.TransformGroup
        Dim ScaleTransform As New Windows.Media.ScaleTransform
        Dim RotateTransform As New Windows.Media.RotateTransform
        Dim TranslateTransform As New Windows.Media.TranslateTransform

        ScaleTransform.CenterX = 0
        ScaleTransform.CenterY = 0
        ScaleTransform.ScaleX = TransformScale
        ' A negative Y scale turns the image's downward pixel rows into an upward world axis.
        ScaleTransform.ScaleY = -TransformScale
        transFormGroup.Children.Add(ScaleTransform)

        RotateTransform.CenterX = 0
        RotateTransform.CenterY = 0
        RotateTransform.Angle = TransformRotation
        transFormGroup.Children.Add(RotateTransform)

        TranslateTransform.X = InsertionPoint.X
        TranslateTransform.Y = InsertionPoint.Y
        transFormGroup.Children.Add(TranslateTransform)

        Return transFormGroup.Transform(BasePoint)
    End Function

    ''' <summary>
    ''' RenderOpen replaces only EntityVisual's own drawing, so the line appears while the
    ''' MainVisual child keeps the picture. Dividing by Document.Scale keeps the line's on-screen
    ''' thickness steady across zoom levels.
    ''' </summary>
    Friend Sub drawRubberBand(ByVal Point1 As Point, ByVal Point2 As Point)
        Dim drawingContext As System.Windows.Media.DrawingContext = EntityVisual.RenderOpen()
        drawingContext.DrawLine(New Pen(New SolidColorBrush(rubberbandColor), rubberBandThickness / Document.Scale), Point1, Point2)
        drawingContext.Close()
    End Sub

    ''' <summary>
    ''' Opening and immediately closing an empty context wipes the rubber band line.
    ''' </summary>
    Friend Sub clearRubberBand()
        Dim drawingContext As System.Windows.Media.DrawingContext = EntityVisual.RenderOpen()
        drawingContext.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole transform group with the translation moved by Delta, and keeps the
    ''' current scale and rotation.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As Point)
        'create Transformations

        Dim transFormGroup As New Windows.Media.TransformGroup
        Dim translateTransform As New Windows.Media.TranslateTransform(pInsertionPoint.X + Delta.X, pInsertionPoint.Y + Delta.Y)
        Dim ScaleTransform As New Windows.Media.ScaleTransform(Scale, -Scale, 0, 0)
        Dim rotateTransform As New Windows.Media.RotateTransform(pRotation, 0, 0)

        'add transformations

        transFormGroup.Children.Add(ScaleTransform)
        transFormGroup.Children.Add(rotateTransform)
        transFormGroup.Children.Add(translateTransform)

        'transform EntityVisual and selectionvisual
        MainVisual.Transform = transFormGroup
        ' One TransformGroup instance is shared by all three visuals, so they always stay aligned.
        TransVisual.Transform = transFormGroup
        SelectionVisual.Transform = transFormGroup

        'set insertion point
        pInsertionPoint = New Point(pInsertionPoint.X + Delta.X, pInsertionPoint.Y + Delta.Y)
    End Sub

    ''' <summary>
    ''' Rebuilds the transforms at the new absolute angle, then moves the insertion point by Angle
    ''' about BasePoint.
    ''' </summary>
    Public Overrides Sub RotateEntity(ByVal BasePoint As Point, ByVal Angle As Double)
        'snap to increments of .5

        Dim newRotation As Double = pRotation + Angle
        Dim angleRemainder As Double = Angle - Math.Floor(newRotation)
        If angleRemainder <= 0.25 Then
            newRotation = Math.Floor(newRotation)
        ElseIf angleRemainder > 0.25 And angleRemainder <= 0.75 Then
            newRotation = Math.Floor(newRotation) + 0.5
        Else
            newRotation = Math.Floor(newRotation) + 1
        End If
        newRotation = pRotation + Angle
        'create Transformations
        Dim transFormGroup As New Windows.Media.TransformGroup
        Dim translateTransform As New Windows.Media.TranslateTransform(InsertionPoint.X, InsertionPoint.Y)
        Dim scaleTransform As New Windows.Media.ScaleTransform(Scale, -Scale, 0, 0)
        Dim rotateTransform As New Windows.Media.RotateTransform(newRotation, 0, 0)

        'add transformations
        transFormGroup.Children.Add(scaleTransform)
        transFormGroup.Children.Add(rotateTransform)
        transFormGroup.Children.Add(translateTransform)

        'transform EntityVisual and selectionvisual
        MainVisual.Transform = transFormGroup
        TransVisual.Transform = transFormGroup
        SelectionVisual.Transform = transFormGroup

        'set insertion point

        rotateTransform = New Windows.Media.RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        ' The visuals spin about the insertion point, while the insertion point itself is rotated
        ' about BasePoint and the visuals follow it. With any other base point the picture's
        ' centre moves as well.
        pInsertionPoint = rotateTransform.Transform(pInsertionPoint)
        ' This mutates the translation already inside the assigned group, so the visuals move
        ' without a new group being built.
        translateTransform.X = pInsertionPoint.X
        translateTransform.Y = pInsertionPoint.Y
        pRotation = newRotation
    End Sub

    ''' <summary>
    ''' Scales the centre about BasePoint, then compounds the scale. Example: pScale 2, factor 1.5,
    ''' base (0,0), centre (10,4) gives centre (15,6) and scale 3.
    ''' </summary>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Point, ByVal ScaleFactor As Double)
        'scale insertion point

        'create Transformations
        Dim transFormGroup As New Windows.Media.TransformGroup
        Dim scaleInsertionTransform As New Windows.Media.ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        Dim scaleTransform As New Windows.Media.ScaleTransform
        ' The insertion point is moved first, so the translation built next already uses the
        ' scaled position.
        pInsertionPoint = scaleInsertionTransform.Transform(pInsertionPoint)

        transFormGroup = New Windows.Media.TransformGroup
        Dim translateTransform As New Windows.Media.TranslateTransform(InsertionPoint.X, InsertionPoint.Y)
        scaleTransform = New Windows.Media.ScaleTransform(pScale * ScaleFactor, -pScale * ScaleFactor, 0, 0)
        Dim rotateTransform As New Windows.Media.RotateTransform(pRotation, 0, 0)

        'add transformations
        transFormGroup.Children.Add(scaleTransform)
        transFormGroup.Children.Add(rotateTransform)
        transFormGroup.Children.Add(translateTransform)

        'transform EntityVisual and selectionvisual
        MainVisual.Transform = transFormGroup
        TransVisual.Transform = transFormGroup
        SelectionVisual.Transform = transFormGroup

        pScale = pScale * ScaleFactor
    End Sub

    ''' <summary>
    ''' Non-uniform version of ScaleEntity: X and Y factors apply separately to the centre position
    ''' and to the visual scale.
    ''' </summary>
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        'scale insertion point

        'create Transformations
        Dim transFormGroup As New Windows.Media.TransformGroup
        Dim scaleInsertionTransform As New Windows.Media.ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        Dim scaleTransform As New Windows.Media.ScaleTransform
        pInsertionPoint = scaleInsertionTransform.Transform(pInsertionPoint)

        transFormGroup = New Windows.Media.TransformGroup
        Dim translateTransform As New Windows.Media.TranslateTransform(InsertionPoint.X, InsertionPoint.Y)
        ' The negative Y term keeps the same vertical flip as every other transform.
        scaleTransform = New Windows.Media.ScaleTransform(pScale * ScaleFactorX, -pScale * ScaleFactorY, 0, 0)
        Dim rotateTransform As New Windows.Media.RotateTransform(pRotation, 0, 0)

        'add transformations
        transFormGroup.Children.Add(scaleTransform)
        transFormGroup.Children.Add(rotateTransform)
        transFormGroup.Children.Add(translateTransform)

        'transform EntityVisual and selectionvisual
        MainVisual.Transform = transFormGroup
        TransVisual.Transform = transFormGroup
        SelectionVisual.Transform = transFormGroup

        pScale = 1
    End Sub

    ''' <summary>
    ''' Copies the image into the same or a given parent and moves only its centre to the mirrored
    ''' position; rotation, scale and pixels are copied unchanged.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Point, ByVal MirrorPoint2 As Point, Optional newParent As Object = Nothing) As CsEntity
        Dim newImage As CsImage
        Dim mirrorAngle As Double = getAngle(MirrorPoint1, MirrorPoint2)
        If newParent Is Nothing Then
            newImage = Clone(Parent)
        Else
            newImage = Clone(newParent)
        End If
        newImage.InsertionPoint = mirrorPoint(InsertionPoint, MirrorPoint1, MirrorPoint2)
        If ParentType = CsParentType.Document Then
            ' Only document-owned copies are registered in the document's entity collection here.
            addEntityToEntitiesCollection(newImage, Document.Entities)
        End If
        newImage.Update(CsUpdateType.Redraw)
        Return newImage
    End Function

    ''' <summary>
    ''' Redraws into MainVisual or SelectionVisual depending on selection, clearing the other one.
    ''' Every opened drawing context is closed on every exit path.
    ''' </summary>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        Dim drawingContext As System.Windows.Media.DrawingContext
        Dim drawingContextGrips As System.Windows.Media.DrawingContext
        Dim drawingContextTrans As System.Windows.Media.DrawingContext

        ' Opening the grip context at the start clears the old grips even when nothing is drawn
        ' later.
        drawingContextGrips = GripVisual.RenderOpen()
        If Selected = False Then
            ClearSelectionVisual()
            drawingContext = MainVisual.RenderOpen()
            drawingContextTrans = TransVisual.RenderOpen()
        Else
            ClearDrawingVisual()
            drawingContext = SelectionVisual.RenderOpen()
            drawingContextTrans = TransVisual.RenderOpen()
        End If

        If ParentType = CsParentType.Document Then
            ' Drawn only when on the active sheet, or on a master sheet that the active sheet
            ' shows, and on a visible layer; otherwise the visuals are left empty.
            If Not (SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) Or Document.Layers(Layer).Visible = False Then
                drawingContext.Close()
                drawingContextTrans.Close()
                drawingContextGrips.Close()
                Exit Sub
            End If
        ElseIf ParentType = CsParentType.IsNothing Then
            ' An entity with no parent renders nothing.
            drawingContext.Close()
            drawingContextTrans.Close()
            drawingContextGrips.Close()
            Exit Sub
        ElseIf ParentType = CsParentType.Symbol Then
            'do nothing
        Else
            ' Symbol references and other parents borrow the parent's sheet and layer for the same
            ' visibility rule.
            If Not (Parent.SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(Parent.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) Or Document.Layers(Parent.Layer).Visible = False Then
                drawingContext.Close()
                drawingContextTrans.Close()
                drawingContextGrips.Close()
                Exit Sub
            End If
        End If
        ' A Nothing bitmap makes DrawImage throw; the exception is swallowed, so the entity just
        ' renders blank.
        Try
            drawingContext.DrawImage(pImage, New Rect(-pImage.Width / 2, -pImage.Height / 2, pImage.Width, pImage.Height))
            If Selected = False Then
                ' TransVisual stays empty while selected, because its context was opened and is
                ' now closed without content.
                drawingContextTrans.DrawImage(pImage, New Rect(-pImage.Width / 2, -pImage.Height / 2, pImage.Width, pImage.Height))
            End If
        Catch ex As Exception

        End Try

        drawingContext.Close()
        drawingContextTrans.Close()
        If Selected Then
            '                                                          BottomLeft     BottomRight
            '                                                                 @----------@
            '                                                                 |          |
            '                                                                 |          |
            '                                                       TopLeft   @----------@  TopRight
            Dim outlinePen As New System.Windows.Media.Pen(selColor, selGripStrokeThickness / Document.Scale)
            ' Outline pen thickness is divided by Document.Scale, like the rubber band, so it
            ' stays visually constant.
            drawingContextGrips.DrawLine(outlinePen, BottomLeft, BottomRight) 'draw rectangle, starting with bottom
            drawingContextGrips.DrawLine(outlinePen, BottomRight, TopRight) 'right
            drawingContextGrips.DrawLine(outlinePen, TopRight, TopLeft) 'top
            drawingContextGrips.DrawLine(outlinePen, TopLeft, BottomLeft) 'left
        End If
        ' And binds tighter than Or here, so grips draw for a Redraw of a selected image or for
        ' any SelectionWithGrips update, and only for document-owned images.
        If (UpdateType = CsUpdateType.Redraw And Selected = True Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
            drawGrip(drawingContextGrips, CsGripType.Square, Top, Document.Scale)
            drawGrip(drawingContextGrips, CsGripType.Square, Bottom, Document.Scale)
            drawGrip(drawingContextGrips, CsGripType.Square, Left, Document.Scale)
            drawGrip(drawingContextGrips, CsGripType.Square, Right, Document.Scale)

            ' Circles mark the corner grips that rotate, squares the side grips that scale,
            ' matching MoveGripPoint's indices.
            drawGrip(drawingContextGrips, CsGripType.Circle, BottomLeft, Document.Scale)
            drawGrip(drawingContextGrips, CsGripType.Circle, BottomRight, Document.Scale)
            drawGrip(drawingContextGrips, CsGripType.Circle, TopLeft, Document.Scale)
            drawGrip(drawingContextGrips, CsGripType.Circle, TopRight, Document.Scale)

        End If

        drawingContextGrips.Close()
    End Sub

    ''' <summary>
    ''' Prints through GDI+ by mapping a converted bitmap onto the transformed corners. It skips the
    ''' image if conversion fails or the entity is not visible, and disposes the bitmap on every
    ''' path.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        Dim gdiImage As System.Drawing.Bitmap
        Dim dp(2) As System.Drawing.PointF
        Try
            gdiImage = ConvertBitmapSourceToGdiBitmap()
        Catch ex As Exception
            Exit Sub
        End Try
        'Draw the image
        If ParentType = CsParentType.Document Then
            If IsEntityVisible(SheetNumber, Layer, Document) = False Then
                gdiImage.Dispose()
                Exit Sub
            End If
        Else
            If ParentType = CsParentType.IsNothing Then
                gdiImage.Dispose()
                Exit Sub
            End If
            If IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) = False Then
                gdiImage.Dispose()
                Exit Sub
            End If
        End If
        Try
            ' At exactly 90 or 270 degrees, the bitmap is flipped vertically (Rotate180FlipX) and
            ' mapped from its bottom edge; every other angle maps it from the top edge.
            If Rotation = 90 Then
                gdiImage.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX)
                dp(0) = modCAD.convPoint(BottomLeft)
                dp(1) = modCAD.convPoint(BottomRight)
                dp(2) = modCAD.convPoint(TopLeft)
            ElseIf Rotation = 270 Then
                gdiImage.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX)
                dp(0) = modCAD.convPoint(BottomLeft)
                dp(1) = modCAD.convPoint(BottomRight)
                dp(2) = modCAD.convPoint(TopLeft)
            Else
                dp(0) = modCAD.convPoint(TopLeft)
                dp(1) = modCAD.convPoint(TopRight)
                dp(2) = modCAD.convPoint(BottomLeft)
            End If
            ' The three points give the destination of the bitmap's upper-left, upper-right and
            ' lower-left corners; GDI+ derives the fourth, which lets the image be drawn rotated
            ' or sheared.
            g.DrawImage(gdiImage, dp)
        Catch ex As Exception
            MsgBox("Error printing GDI image:  " & ex.Message)
        Finally
            gdiImage.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Encodes pImage as BMP into memory and lets GDI+ decode it; throws if pImage is Nothing.
    ''' </summary>
    Public Function ConvertBitmapSourceToGdiBitmap() As System.Drawing.Bitmap
        Dim bitmap As System.Drawing.Bitmap
        Dim ms As New IO.MemoryStream
        Dim encoder As System.Windows.Media.Imaging.BmpBitmapEncoder = New System.Windows.Media.Imaging.BmpBitmapEncoder
        encoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(pImage))
        encoder.Save(ms)
        ' The stream is left open, because a GDI+ Bitmap created from a stream needs that stream
        ' for the bitmap's lifetime.
        bitmap = New System.Drawing.Bitmap(ms)
        Return bitmap
    End Function

    ''' <summary>
    ''' Builds a fixed-size 24-bit thumbnail from a file on a white background with an optional
    ''' border. Any failure is rethrown as a new Exception carrying the original message.
    ''' </summary>
    Public Shared Function GetThumbnailFromBitmap(ByVal fileName As String, ByVal thumbnailSize As System.Drawing.Size, ByVal borderSize As Single, ByVal borderColor As System.Drawing.Color) As System.Drawing.Bitmap
        'created new output bitmap and graphics object
        Dim bmThumb As New System.Drawing.Bitmap(thumbnailSize.Width, thumbnailSize.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim graphThumb As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmThumb)
        Dim loadedImage As System.Drawing.Image
        Dim rectSize As New System.Drawing.Rectangle
        Dim rectDestination As New System.Drawing.Rectangle

        'draw the input bitmap to a graphics object
        graphThumb.Clear(System.Drawing.Color.White)
        Try
            loadedImage = System.Drawing.Bitmap.FromFile(fileName)
            'setup the source and destination rectanges appropriately
            rectSize = New System.Drawing.Rectangle(0, 0, loadedImage.Width, loadedImage.Height)
            ' Fits the picture inside the thumbnail with its aspect ratio kept and centred, on
            ' white. Example, 100x100 thumbnail: 400x200 gives 98x50 at y 25; 200x400 gives 50x98
            ' at x 25.
            If loadedImage.Width / bmThumb.Width < loadedImage.Height / bmThumb.Height Then
                ' The picture is relatively taller than the thumbnail, so its height fills the
                ' thumbnail less a 1-pixel margin on each side and it is centred horizontally.
                rectDestination.Width = CInt(bmThumb.Height / loadedImage.Height * loadedImage.Width)
                rectDestination.Height = bmThumb.Height - 2
                rectDestination.X = CInt((bmThumb.Width - rectDestination.Width) / 2)
                rectDestination.Y = 1
            Else
                rectDestination.Width = bmThumb.Width - 2
                rectDestination.Height = CInt(bmThumb.Width / loadedImage.Width * loadedImage.Height)
                rectDestination.X = 1
                rectDestination.Y = CInt((bmThumb.Height - rectDestination.Height) / 2)
            End If
            graphThumb.DrawImage(loadedImage, rectDestination, rectSize, System.Drawing.GraphicsUnit.Pixel)
            ' The border is drawn around the placed picture, not around the whole thumbnail; a
            ' size of 0 or less draws none.
            If borderSize > 0 Then
                Using p As New System.Drawing.Pen(borderColor, borderSize)
                    graphThumb.DrawRectangle(p, rectDestination)
                End Using
            End If
            graphThumb.Dispose()
            loadedImage.Dispose()

            Return (bmThumb)
        Catch ex As Exception
            ' The graphics object is released before rethrowing, and a failure during that release
            ' is ignored.
            Try
                graphThumb.Dispose()
            Catch ex1 As Exception
                'do nothing
            End Try
            Throw New Exception("Error building drawing thumbnail:  " & ex.Message)
        End Try
    End Function

#End Region


End Class
