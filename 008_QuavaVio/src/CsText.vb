' Holds one line of drawing text that can sit on a document sheet, inside a symbol or inside a
' symbol reference, and keeps its insertion point, rotation, font and alignment in private fields.
' Moving, rotating and scaling go through OffsetEntity, RotateEntity and the ScaleEntity methods,
' which update pPoint and pRotation and rebuild one transform (flip Y, rotate, translate) shared
' by MainVisual and SelectionVisual. The Point and Rotation setters route through those methods,
' so stored values and on-screen placement stay in step. Update renders the text outline at the
' origin, shifted by the alignment, into one of those visuals, while getBoundingPath builds the
' rotated layout box behind Bounds and hit testing. Save and Load stream the fields in one fixed
' order gated by file revision, and Import, Export and PrintGDIPlus map the same layout to DXF
' entities and GDI+ paths.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Windows
Imports System.Windows.Media

Partial Friend Class CsText
    Inherits CsEntity

    ''' <summary>
    ''' Attaches the new text to its parent before anything else. It generates the handle, places
    ''' MainVisual inside EntityVisual, and hangs EntityVisual in the tree chosen by ParentType, so
    ''' later transforms and renders appear where the parent draws.
    ''' </summary>
    Sub New(ByRef ParentContainer As Object)

        Parent = ParentContainer
        Handle = generateHandle()

        EntityVisual.Children.Add(MainVisual)

        ' A document parent gives the text the active sheet and the parent's active layer, and the
        ' sheet decides the tree: MasterDrawing for a master sheet, Drawing for any other. Symbol
        ' and symbol-reference parents nest EntityVisual under their own EntityVisual instead.
        ' Only a symbol reference also nests SelectionVisual under its own.
        Select Case ParentType
            Case CsParentType.Document
                Document = CType(Parent, CsDocument)
                SheetNumber = Document.ActiveSheetNumber
                Layer = Parent.ActiveLayer.Name

                If Document.Sheets(SheetNumber).IsMasterSheet = True Then
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If

            Case CsParentType.Symbol
                'Parent contains a reference to the symbol

                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)

            Case CsParentType.SymbolReference
                'Parent contains a reference to the symbol reference

                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)
                Parent.SelectionVisual.Children.Add(SelectionVisual)
        End Select

        ' Document is set only in the three branches above. For any other ParentType it stays
        ' Nothing, and the active color, line style and thickness are not copied.
        If Document IsNot Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If

        ' The Y flip lets text geometry, which is built with Y growing downward, show upright in
        ' the drawing. OffsetEntity and the other transform methods later replace this with a
        ' group that still applies the same flip first.
        MainVisual.Transform = New ScaleTransform(1, -1, 0, 0)
        SelectionVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub

    ''' <summary>
    ''' Insertion point in drawing coordinates; the alignment decides which corner or midpoint of
    ''' the text sits on it. Only OffsetEntity, RotateEntity and the two ScaleEntity methods write
    ''' it directly.
    ''' </summary>
    Private pPoint As Point
    Public Property Point() As Point
        Get
            Return pPoint
        End Get
        Set
            ' Setting Point moves the entity by the difference instead of storing the value, so
            ' the visual transforms are rebuilt too. Going from (2,3) to (5,1) calls OffsetEntity
            ' with (3,-2).
            Dim ptDelta As New Point
            ptDelta.X = Value.X - pPoint.X
            ptDelta.Y = Value.Y - pPoint.Y
            OffsetEntity(ptDelta)
        End Set
    End Property

    ''' <summary>
    ''' Rotation in degrees, the unit RotateTransform takes. RotateEntity only adds to it and never
    ''' wraps it into 0 to 360.
    ''' </summary>
    Private pRotation As Double
    Public Property Rotation() As Double
        Get
            Return pRotation
        End Get
        Set
            ' Rotating about the text's own insertion point leaves pPoint where it is and only
            ' turns the text. Going from 30 to 90 calls RotateEntity with an angle of 60.
            RotateEntity(Point, Value - pRotation)
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value makes Export write an attribute definition tagged with it instead of
    ''' MTEXT. Import fills it from an ATTDEF tag.
    ''' </summary>
    Private pAtt As String = ""
    Public Property AttributeID() As String
        Get
            Return pAtt
        End Get
        Set
            pAtt = Value
        End Set
    End Property

    ''' <summary>
    ''' Update draws nothing while this is empty.
    ''' </summary>
    Private pText As String = ""
    Public Property Text() As String
        Get
            Return pText
        End Get
        Set
            pText = Value
        End Set
    End Property

    ''' <summary>
    ''' Family name passed to getTypeFaceFromFont and GetTextScaleFactor on every draw and to a GDI+
    ''' FontFamily when printing. A name GDI+ cannot create makes PrintGDIPlus print nothing.
    ''' </summary>
    Private pFont As String = "Arial"
    Public Property Font() As String
        Get
            Return pFont
        End Get
        Set
            pFont = Value
        End Set
    End Property


    ''' <summary>
    ''' Chooses which point of the text box is anchored at Point. It drives the offset math in
    ''' Update, getBoundingPath and PrintGDIPlus, and Export maps it one-to-one onto MTEXT
    ''' attachment points.
    ''' </summary>
    Private pAlignment As CsTextAlignment = CsTextAlignment.BottomLeft
    Public Property TextAlignment() As CsTextAlignment
        Get
            Return pAlignment
        End Get
        Set
            pAlignment = Value
        End Set
    End Property

    ''' <summary>
    ''' Nominal size before the per-font factor; Update, getBoundingPath and PrintGDIPlus all render
    ''' at TextSize times GetTextScaleFactor.
    ''' </summary>
    Private pSize As Double = 1
    Public Property TextSize() As Double
        Get
            Return pSize
        End Get
        Set
            ' Values below 0.001 or above 35791 are pulled to the nearest limit, so 0 becomes
            ' 0.001. ScaleEntity and ScaleEntity2 write pSize directly and skip this clamp.
            pSize = Value
            If pSize < 0.001 Then pSize = 0.001
            If pSize > 35791 Then pSize = 35791
        End Set
    End Property

    Private pBold As Boolean = False
    Public Property Bold() As Boolean
        Get
            Return pBold
        End Get
        Set
            pBold = Value
        End Set
    End Property

    Private pItalic As Boolean = False
    Public Property Italic() As Boolean
        Get
            Return pItalic
        End Get
        Set
            pItalic = Value
        End Set
    End Property

    ''' <summary>
    ''' Bold, Italic and Underline feed the typeface lookup and the GDI+ style flags. Underline is
    ''' also added as a text decoration before the text is measured or turned into geometry.
    ''' </summary>
    Private pUnderline As Boolean = False
    Public Property Underline() As Boolean
        Get
            Return pUnderline
        End Get
        Set
            pUnderline = Value
        End Set
    End Property

    Private tBrackets As New Collection

    ''' <summary>
    ''' Axis-aligned box around the rotated, aligned layout rectangle from getBoundingPath, in
    ''' drawing coordinates. When the text cannot be formatted the path is Nothing and the result is
    ''' a zero-size Rect at the origin.
    ''' </summary>
    Public Overrides ReadOnly Property Bounds() As Rect
        Get
            Dim textBounds As Rect

            Dim path As PathGeometry = getBoundingPath()
            If path IsNot Nothing Then
                textBounds = path.Bounds
            End If

            Return textBounds
        End Get
    End Property

    ''' <summary>
    ''' Removes the text from every collection it may sit in, each step in its own Try so that one
    ''' failed removal does not stop the rest. Both Drawing and MasterDrawing are tried because the
    ''' constructor may have put the visual in either. Unless CancelUndo is set, the entity is then
    ''' kept in DeleteHold.
    ''' </summary>
    Public Overrides Sub Delete(Optional ByVal CancelUndo As Boolean = False)
        Try
            Document.Drawing.Children.Remove(EntityVisual)
        Catch ex As Exception
        End Try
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

        If CancelUndo = False Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A hit is any point inside the rotated layout outline, tested with a relative tolerance of
    ''' 0.001. Any failure, including a Nothing path when the text cannot be formatted, counts as a
    ''' miss.
    ''' </summary>
    Public Overrides Function SelectHitTest(hitPoint As Point) As Boolean
        Try
            If getBoundingPath().FillContains(hitPoint, 0.001, ToleranceType.Relative) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a closed four-corner outline of the layout box (FormattedText width and height, not
    ''' the ink), placed by the alignment, turned by Rotation about the insertion point and moved
    ''' onto it. It uses the same TextSize times scale factor as Update, so the box matches the
    ''' drawn size. Returns Nothing if FormattedText creation throws.
    ''' </summary>
    Friend Function getBoundingPath() As PathGeometry
        Dim ts_factor As Double = GetTextScaleFactor(Font, Bold, Italic)
        Dim textBrush As Media.Brush = Media.Brushes.Black

        'Create string
        Dim cFTF As FormattedText
        Try
            cFTF = New FormattedText(Text, System.Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont(Font, Bold, Italic), TextSize * ts_factor, textBrush)
        Catch ex As Exception
            Return Nothing
        End Try
        If Underline Then cFTF.SetTextDecorations(TextDecorations.Underline)

        ' Half of the layout box, used both to find the box's center and to reach its corners from
        ' that center.
        Dim fw As Double = cFTF.Width / 2
        Dim fh As Double = cFTF.Height / 2

        'Center of the text relative to the insertion point
        Dim center As Point
        ' center is the middle of the box relative to the insertion point, in Y-up terms: Bottom
        ' alignments put the box above the point (+fh), Top ones below it (-fh), Left ones to its
        ' right (+fw) and Right ones to its left (-fw). With width 10 and height 4, BottomLeft
        ' gives center (5,2).
        Select Case TextAlignment
            Case CsTextAlignment.BottomLeft
                center.X = fw
                center.Y = fh
            Case CsTextAlignment.BottomCenter
                center.X = 0
                center.Y = fh
            Case CsTextAlignment.BottomRight
                center.X = -fw
                center.Y = fh
            Case CsTextAlignment.MiddleLeft
                center.X = fw
                center.Y = 0
            Case CsTextAlignment.MiddleCenter
                center.X = 0
                center.Y = 0
            Case CsTextAlignment.MiddleRight
                center.X = -fw
                center.Y = 0
            Case CsTextAlignment.TopLeft
                center.X = fw
                center.Y = -fh
            Case CsTextAlignment.TopCenter
                center.X = 0
                center.Y = -fh
            Case CsTextAlignment.TopRight
                center.X = -fw
                center.Y = -fh
        End Select

        ' Corners around center. For the example above they come out as topLeft (0,4), topRight
        ' (10,4), bottomLeft (0,0) and bottomRight (10,0).
        Dim topLeft, topRight, bottomLeft, bottomRight As Point
        topLeft.X = center.X - fw
        topLeft.Y = center.Y + fh
        topRight.X = center.X + fw
        topRight.Y = center.Y + fh
        bottomLeft.X = center.X - fw
        bottomLeft.Y = center.Y - fh
        bottomRight.X = center.X + fw
        bottomRight.Y = center.Y - fh

        'Rotate and move the corners to the text location
        Dim transGroup As New TransformGroup
        ' The rotation is added to the group before the translation, so the corners turn about the
        ' insertion point and are then carried to it; the other order would turn them about the
        ' drawing origin. With Point (100,50) and Rotation 90, corner (10,4) turns to (-4,10) and
        ' then moves to (96,60).
        Dim transTrans As New TranslateTransform(Point.X, Point.Y)
        Dim transRotate As New RotateTransform(Rotation, 0, 0)
        transGroup.Children.Add(transRotate)
        transGroup.Children.Add(transTrans)

        topLeft = transGroup.Transform(topLeft)
        topRight = transGroup.Transform(topRight)
        bottomLeft = transGroup.Transform(bottomLeft)
        bottomRight = transGroup.Transform(bottomRight)

        'Build the closed outline
        Dim boundPath As New PathGeometry
        Dim figure As New PathFigure
        Dim figures As New PathFigureCollection
        Dim segment As New PolyLineSegment
        Dim points As New PointCollection

        ' The corners are walked in order around the rectangle (topLeft, topRight, bottomRight,
        ' bottomLeft) so the closed figure does not cross itself and FillContains treats the whole
        ' box as inside.
        figure.StartPoint = topLeft
        points.Add(topRight)
        points.Add(bottomRight)
        points.Add(bottomLeft)
        segment.Points = points
        figure.Segments.Add(segment)
        figure.IsClosed = True
        figures.Add(figure)
        boundPath.Figures = figures

        Return boundPath
    End Function

    ''' <summary>
    ''' Tests the point against the axis-aligned Bounds with inclusive edges. For rotated text this
    ''' also accepts points in the box's corners that lie outside the rotated outline SelectHitTest
    ''' uses.
    ''' </summary>
    Public Function SelectHitTest_Backup(ByVal hitPoint As Point) As Boolean
        Dim hbounds As Rect = Bounds

        Dim hpt As Point
        hpt.X = hitPoint.X
        hpt.Y = hitPoint.Y


        If hpt.X >= hbounds.X And hpt.X <= hbounds.X + hbounds.Width And
                hpt.Y >= hbounds.Y And hpt.Y <= hbounds.Y + hbounds.Height Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' The only grip is the insertion point, index 0. Multiplying the drawing distance by
    ''' Document.Scale compares it with selDistance in screen terms: at scale 2, a point 3 units
    ''' away counts as 6. Returns -1 when the grip is missed.
    ''' </summary>
    Public Overrides Function GripHitTest(ByVal hitPoint As System.Windows.Point) As Integer
        Dim d As Double = getDistance(hitPoint, Point)
        If d * Document.Scale < selDistance Then
            Return 0
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Whatever the index, the whole text moves so the insertion point lands on toPoint;
    ''' ShiftPressed plays no part. Redrawing with SelectionWithGrips redraws the grip square at the
    ''' new point.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As System.Windows.Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)
        Dim dPoint As New Point
        dPoint.X = toPoint.X - Point.X
        dPoint.Y = toPoint.Y - Point.Y
        OffsetEntity(dPoint)

        Update(CsUpdateType.SelectionWithGrips)
    End Sub

    ''' <summary>
    ''' Save this object to a binary writer
    ''' </summary>
    ''' <param name="bw">Required. BinaryWriter to save to</param>
    ''' <remarks></remarks>
    Friend Overrides Sub Save(ByRef bw As BinaryWriter)
        ' A type tag comes first, then the fields in exactly the order Load reads them. A field
        ' added here must be read at the same position in Load, gated by its revision, or every
        ' later field in the stream is misread.
        bw.Write("CsText")
        bw.Write(Handle)
        bw.Write(Layer)
        ' Color is stored as the Inherited flag plus three byte channels; no alpha is written.
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(Point.X)
        bw.Write(Point.Y)
        bw.Write(Rotation)
        bw.Write(AttributeID)
        bw.Write(Text)
        bw.Write(Font)
        ' Load reads this value back with ReadInt32.
        bw.Write(TextAlignment)
        bw.Write(TextSize)
        bw.Write(Bold)
        bw.Write(Italic)
        bw.Write(Underline)


        ' Fill writes its own block at this position, and Load hands the reader to LoadFill at the
        ' same point.
        Fill.SaveFill(bw)

        bw.Write(SheetNumber)

        ' The "Nothing" string stands for no data object. Load reads this slot back as one string
        ' and does not keep it.
        If DataObject IsNot Nothing Then
            DataObject.Save(bw)
        Else
            bw.Write("Nothing")
        End If

        ' Load reads these two values only for revisions above 39.
        bw.Write(overrideScale)
        bw.Write(overridedScale)
    End Sub

    ''' <summary>
    ''' Loads this entity from binary reader
    ''' </summary>
    ''' <param name="br">Required. BinaryReader to load from</param>
    ''' <param name="rev">Required. Program revision when file was saved</param>
    ''' <remarks></remarks>
    Friend Overrides Sub Load(ByRef br As BinaryReader, ByVal rev As Integer)
        ' Reads the fields in Save's order and skips those a file of revision rev does not
        ' contain. Color needs a revision above 23, rotation above 11, the attribute ID above 12,
        ' the sheet number above 9, the data-object slot above 1 and the override scale above 39.
        Handle = br.ReadString
        Layer = br.ReadString

        ' Files at revision 23 or below leave Color as it was before Load was called.
        If rev > 23 Then
            Color.Inherited = br.ReadBoolean
            Color.Color.R = br.ReadByte
            Color.Color.G = br.ReadByte
            Color.Color.B = br.ReadByte
        End If

        ' Point and rotation are held in locals and applied only after every field is read,
        ' through the setters, so the visual transforms are rebuilt from the final values.
        Dim pt As New Point
        pt.X = br.ReadDouble
        pt.Y = br.ReadDouble

        Dim pRot As Double
        If rev > 11 Then pRot = br.ReadDouble

        If rev > 12 Then AttributeID = br.ReadString
        Text = br.ReadString
        Font = br.ReadString
        ' These assignments go through the property setters, so TextSize is clamped to its range
        ' as it is read.
        TextAlignment = br.ReadInt32
        TextSize = br.ReadDouble
        Bold = br.ReadBoolean
        Italic = br.ReadBoolean
        Underline = br.ReadBoolean

        Fill.LoadFill(br, rev)

        If rev > 9 Then SheetNumber = br.ReadInt32
        If rev > 1 Then Dim str As String = br.ReadString
        If rev > 39 Then
            overrideScale = br.ReadBoolean
            overridedScale = br.ReadDouble
        End If

        ' Rotation is applied first, about the current pPoint, which leaves that point alone.
        ' Setting Point afterwards moves by the difference and builds the transform with the
        ' loaded rotation already in pRotation.
        Rotation = pRot
        Point = pt


        ' Files before revision 48 stored the size that was drawn directly. Dividing by the font's
        ' scale factor keeps the drawn size unchanged now that rendering multiplies by it: a
        ' stored 10 with a factor of 1.25 becomes 8, which renders as 10 again.
        If rev < 48 Then
            Dim ts_factor As Double = GetTextScaleFactor(Font, Bold, Italic)
            TextSize /= ts_factor
        End If

    End Sub

    ''' <summary>
    ''' Builds a text under ParentContainer; its constructor attaches it and applies the active
    ''' document color and line settings, then this text's fields are copied over. Point is set
    ''' before Rotation, so the copy is first moved from its starting point and then turned about
    ''' the new point. Only the listed fields are carried across; LineStyle and LineThickness keep
    ''' the constructor's values.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim newText As New CsText(ParentContainer)

        newText.SheetNumber = SheetNumber
        newText.AttributeID = AttributeID
        newText.Layer = Layer
        newText.Color = Color.Clone
        newText.Point = Point
        newText.Rotation = Rotation
        newText.Text = Text
        newText.Font = Font
        newText.TextAlignment = TextAlignment
        newText.TextSize = TextSize
        newText.Bold = Bold
        newText.Italic = Italic
        newText.Underline = Underline
        newText.Fill = Fill.Clone

        Return newText
    End Function

    ''' <summary>
    ''' Rebuilds the transform as flip Y, then rotate by pRotation about the origin, then translate
    ''' to the new point. The flip comes first so the Y-down glyph geometry is upright before it
    ''' turns, and the translation comes last so the turn happens about the insertion point.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As Point)
        Dim transGroup As New TransformGroup

        Dim transTrans As New TranslateTransform(pPoint.X + Delta.X, pPoint.Y + Delta.Y)
        Dim transScale As New ScaleTransform(1, -1, 0, 0)
        Dim transRotate As New RotateTransform(pRotation, 0, 0)
        transGroup.Children.Add(transScale)
        transGroup.Children.Add(transRotate)
        transGroup.Children.Add(transTrans)

        ' Both visuals get the same group object, so selected and unselected renders of the text
        ' always sit at the same place.
        MainVisual.Transform = transGroup
        SelectionVisual.Transform = transGroup

        'Changes internal point variables
        pPoint = New Point(pPoint.X + Delta.X, pPoint.Y + Delta.Y)

    End Sub

    ''' <summary>
    ''' Turns the insertion point about BasePoint and adds Angle to the text's own rotation. With
    ''' BasePoint (0,0), pPoint (10,0) and Angle 90, pPoint becomes (0,10). The transform uses
    ''' pRotation + Angle before pRotation itself is updated, so the two agree afterwards, and
    ''' pRotation may grow past 360.
    ''' </summary>
    Public Overrides Sub RotateEntity(ByVal BasePoint As Point, ByVal Angle As Double)
        Dim transGroup As New TransformGroup

        Dim er As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        pPoint = er.Transform(pPoint)

        Dim transTrans As New TranslateTransform(pPoint.X, pPoint.Y)
        Dim transScale As New ScaleTransform(1, -1, 0, 0)
        Dim transRotate As New RotateTransform(pRotation + Angle, 0, 0)
        transGroup.Children.Add(transScale)
        transGroup.Children.Add(transRotate)
        transGroup.Children.Add(transTrans)

        MainVisual.Transform = transGroup
        SelectionVisual.Transform = transGroup

        pRotation += Angle
    End Sub

    ''' <summary>
    ''' Scales the insertion point's offset from BasePoint and the text size by the same factor:
    ''' point (10,4) scaled by 3 about (2,2) gives offset (8,2), then (24,6), so the point moves to
    ''' (26,8). The transform carries no scale; the new size shows when Update next draws from
    ''' TextSize. pSize is multiplied directly, so the 0.001 to 35791 clamp is not applied.
    ''' </summary>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Point, ByVal ScaleFactor As Double)
        Dim transGroup As New TransformGroup

        'Scale
        Dim bp As New Point
        bp.X = pPoint.X - BasePoint.X
        bp.Y = pPoint.Y - BasePoint.Y
        bp.X *= ScaleFactor
        bp.Y *= ScaleFactor
        pPoint = New Point(BasePoint.X + bp.X, BasePoint.Y + bp.Y)

        Dim transTrans As New TranslateTransform(pPoint.X, pPoint.Y)
        Dim transScale As New ScaleTransform(1, -1, 0, 0)
        Dim transRotate As New RotateTransform(pRotation, 0, 0)
        transGroup.Children.Add(transScale)
        transGroup.Children.Add(transRotate)
        transGroup.Children.Add(transTrans)

        MainVisual.Transform = transGroup
        SelectionVisual.Transform = transGroup

        pSize *= ScaleFactor


    End Sub

    ''' <summary>
    ''' Scales the insertion point separately along X and Y about BasePoint. Text cannot be
    ''' stretched unevenly, so its size takes the larger absolute factor: factors 2 and -3 multiply
    ''' pSize by 3. A negative factor moves the point but never flips the glyphs.
    ''' </summary>
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim transGroup As New TransformGroup

        'Scale
        Dim bp As New Point
        bp.X = pPoint.X - BasePoint.X
        bp.Y = pPoint.Y - BasePoint.Y
        bp.X *= ScaleFactorX
        bp.Y *= ScaleFactorY
        pPoint = New Point(BasePoint.X + bp.X, BasePoint.Y + bp.Y)

        Dim transTrans As New TranslateTransform(pPoint.X, pPoint.Y)
        Dim transScale As New ScaleTransform(1, -1, 0, 0)
        Dim transRotate As New RotateTransform(pRotation, 0, 0)
        transGroup.Children.Add(transScale)
        transGroup.Children.Add(transRotate)
        transGroup.Children.Add(transTrans)

        MainVisual.Transform = transGroup
        SelectionVisual.Transform = transGroup

        If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
            pSize = pSize * Math.Abs(ScaleFactorX)
        Else
            pSize = pSize * Math.Abs(ScaleFactorY)
        End If

    End Sub

    ''' <summary>
    ''' Returns a mirrored copy and leaves this text unchanged. The copy goes to newParent, or to
    ''' this text's own parent when none is given; its insertion point is reflected across the line
    ''' through the two points, left and right alignments are swapped, centered ones are kept, and
    ''' its rotation is reflected.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Point, ByVal MirrorPoint2 As Point, Optional ByVal newParent As Object = Nothing) As CsEntity
        Dim newText As CsText
        Dim angle As Double = getAngle(MirrorPoint1, MirrorPoint2)

        If newParent Is Nothing Then
            ' Parent is passed through a local because Clone takes its argument ByRef, and the
            ' local is written back afterwards.
            Dim rp As Object = Parent
            newText = Clone(rp)
            Parent = rp
        Else
            newText = Clone(newParent)
        End If

        newText.Point = mirrorPoint(Point, MirrorPoint1, MirrorPoint2)


        Select Case TextAlignment
            Case CsTextAlignment.BottomLeft
                newText.TextAlignment = CsTextAlignment.BottomRight
            Case CsTextAlignment.BottomCenter
            Case CsTextAlignment.BottomRight
                newText.TextAlignment = CsTextAlignment.BottomLeft
            Case CsTextAlignment.MiddleLeft
                newText.TextAlignment = CsTextAlignment.MiddleRight
            Case CsTextAlignment.MiddleCenter
            Case CsTextAlignment.MiddleRight
                newText.TextAlignment = CsTextAlignment.MiddleLeft
            Case CsTextAlignment.TopLeft
                newText.TextAlignment = CsTextAlignment.TopRight
            Case CsTextAlignment.TopCenter
            Case CsTextAlignment.TopRight
                newText.TextAlignment = CsTextAlignment.TopLeft
        End Select


        ' The new rotation works out to 2 × angle − Rotation + 180, with angle in the same units
        ' as Rotation. A vertical line (90) with rotation 0 gives 360, which wraps to 0; a
        ' horizontal line (0) with rotation 30 gives 150. Only one 360 is ever subtracted and
        ' negative results are kept, so angle 0 with rotation 270 gives -90.
        Dim newRot As Double = angle - (Rotation - 180 - angle)
        If newRot >= 360 Then newRot -= 360
        newText.Rotation = newRot

        ' Only copies of document-level text are added to Document.Entities here; for other
        ' parents the copy is not registered by this method.
        If ParentType = CsParentType.Document Then
            addEntityToEntitiesCollection(newText, Document.Entities)
        End If

        newText.Update(CsUpdateType.Redraw)

        Return newText
    End Function

    '''<summary>
    ''' Updates this entity on the screen. This event should be handled by the entity object.
    '''</summary>
    '''<remarks> Paints the object onto the drawing. This is called when the document is redrawn, changes if a drawing tool is selected, or changes if the selected status of the entity object changes.</remarks>
    '''<param name="UpdateType"> UpdateType for the object to follow</param>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        ' Renders into SelectionVisual when the text is selected and into MainVisual otherwise,
        ' clearing the other one, so only one of them shows the text. The outline is built at the
        ' origin with Y growing down and shifted so the alignment point lands on the origin. The
        ' transform OffsetEntity put on the visuals then places it in the drawing.
        Dim ts_factor As Double = GetTextScaleFactor(Font, Bold, Italic)

        ' This returns before any context is opened, so neither visual is re-rendered for empty
        ' text.
        If Text = "" Then Exit Sub 'Do not draw blank text

        'Get Drawing Context
        Dim dc As DrawingContext
        If Selected = False Then
            ClearSelectionVisual()
            dc = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            dc = SelectionVisual.RenderOpen
        End If


        ' Every early exit closes the context it opened, and since RenderOpen replaces a visual's
        ' content, closing it empty erases the text. Document text is hidden when its sheet is not
        ' the active one, unless it is on a master sheet and the active sheet shows the master
        ' sheet, or when its layer is hidden.
        If ParentType = CsParentType.Document Then
            If (SheetNumber <> Document.ActiveSheetNumber And Not (Document.Sheets(SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) Or Document.Layers(Layer).Visible = False Then
                dc.Close()
                Exit Sub
            End If
        ElseIf ParentType = CsParentType.Symbol Then
            'Do nothing


        ElseIf ParentType <> CsParentType.IsNothing Then
            ' Any parent other than the document, a symbol or none (such as a symbol reference) is
            ' judged by that parent's sheet and layer. Text inside a symbol is always drawn, and
            ' text with no parent is erased.
            If Not (Parent.SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(Parent.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) Or Not Document.Layers(Parent.Layer).Visible Then
                dc.Close()
                Exit Sub
            End If
        Else
            dc.Close()
            Exit Sub
        End If


        'Get Brush
        Dim borderBrush As SolidColorBrush
        ' Inherited color for document text resolves to its layer's color. For a symbol reference
        ' it goes one level up, to the reference's own color or, if that is inherited too, to the
        ' reference's layer color. Every other parent uses Color directly.
        If ParentType = CsParentType.Document Then
            If Color.Inherited Then
                borderBrush = New SolidColorBrush(Document.Layers(Layer).Color)
            Else
                borderBrush = New SolidColorBrush(Color.Color)
            End If
        ElseIf ParentType = CsParentType.SymbolReference Then

            If Color.Inherited Then
                If Parent.Color.Inherited Then
                    borderBrush = New SolidColorBrush(Document.Layers(Parent.Layer).Color)
                Else
                    borderBrush = New SolidColorBrush(Parent.Color.Color)
                End If
            Else
                borderBrush = New SolidColorBrush(Color.Color)
            End If

        Else
            borderBrush = New SolidColorBrush(Color.Color)
        End If
        ' Selected text is drawn with selColor, except white text, which is drawn pink.
        If Selected Then
            If borderBrush.Color.Equals(Colors.White) Then
                borderBrush = New SolidColorBrush(Colors.Pink)
            Else
                borderBrush = CType(selColor, SolidColorBrush)
            End If
        End If

        'Create string
        Dim cFTF As FormattedText
        Try
            ' Uses the same typeface and scaled size as getBoundingPath. If creating the
            ' FormattedText throws, the context is closed empty and the text disappears from the
            ' visual.
            cFTF = New FormattedText(Text, System.Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont(Font, Bold, Italic), TextSize * ts_factor, borderBrush)
        Catch ex As Exception
            dc.Close()
            Return
        End Try
        If Underline Then cFTF.SetTextDecorations(TextDecorations.Underline)

        Dim fw As Double = (cFTF.Width) / 2
        Dim fh As Double = (cFTF.Height) / 2
        Dim h2 As Double = (cFTF.Height - cFTF.Extent) / 2
        fw = cFTF.Baseline
        fw = cFTF.LineHeight

        Dim textGeometry As Geometry
        ' BuildGeometry at (0,0) puts the layout origin at the origin, and textGeometry.Bounds is
        ' the ink box in that Y-down space.
        textGeometry = cFTF.BuildGeometry(New Point(0, 0))
        Dim cz2 As Double = textGeometry.Bounds.Top
        ' The final fw and fh are half of the ink box, not of the layout box.
        fw = textGeometry.Bounds.Width / 2
        fh = textGeometry.Bounds.Height / 2


        ' p0 moves the ink so the chosen alignment point lands on the origin; Y runs down here and
        ' the visual's flip turns it up. With ink X=1, Y=3, W=40, H=12, BottomLeft gives (-1,-15),
        ' putting the ink at x 0 to 40 and y -12 to 0, which sits above the point after the flip.
        ' TopRight gives (-41,-3), putting the ink to the left of and below the point.
        Dim p0 As New Point(0, 0)
        Select Case TextAlignment
            Case CsTextAlignment.BottomLeft
                p0.X = p0.X - textGeometry.Bounds.X
                p0.Y = p0.Y - textGeometry.Bounds.Y - textGeometry.Bounds.Height
            Case CsTextAlignment.BottomCenter
                p0.X = p0.X - textGeometry.Bounds.X - fw
                p0.Y = p0.Y - textGeometry.Bounds.Y - textGeometry.Bounds.Height
            Case CsTextAlignment.BottomRight
                p0.X = p0.X - textGeometry.Bounds.X - textGeometry.Bounds.Width
                p0.Y = p0.Y - textGeometry.Bounds.Y - textGeometry.Bounds.Height
            Case CsTextAlignment.MiddleLeft
                p0.X = p0.X - textGeometry.Bounds.X
                ' Middle alignments use half the FormattedText height measured from the layout
                ' top, not the middle of the ink box.
                p0.Y = p0.Y - cFTF.Height / 2
            Case CsTextAlignment.MiddleCenter
                p0.X = p0.X - textGeometry.Bounds.X - fw
                p0.Y = p0.Y - cFTF.Height / 2
            Case CsTextAlignment.MiddleRight
                p0.X = p0.X - textGeometry.Bounds.X - textGeometry.Bounds.Width
                p0.Y = p0.Y - cFTF.Height / 2
            Case CsTextAlignment.TopLeft
                p0.X = p0.X - textGeometry.Bounds.X
                p0.Y = p0.Y - textGeometry.Bounds.Y
            Case CsTextAlignment.TopCenter
                p0.X = p0.X - textGeometry.Bounds.X - fw
                p0.Y = p0.Y - textGeometry.Bounds.Y
            Case CsTextAlignment.TopRight
                p0.X = p0.X - textGeometry.Bounds.X - textGeometry.Bounds.Width
                p0.Y = p0.Y - textGeometry.Bounds.Y
        End Select

        Try
            ' The offset becomes the geometry's own transform, applied ahead of the visual's flip,
            ' rotation and translation.
            textGeometry.Transform = New TranslateTransform(p0.X, p0.Y)
        Catch ex As Exception
        End Try


        '<-- Experimental -->
        Path.Clear()
        ' Path is cleared and refilled with this outline on every draw, and the filled Path is
        ' what gets drawn.
        Path.AddGeometry(textGeometry)
        dc.DrawGeometry(borderBrush, Nothing, Path)


        ' GripVisual is reopened on every call, so it is emptied whenever no grip is drawn. VB's
        ' And binds tighter than Or, so the grip shows for selected text on a Redraw or on any
        ' SelectionWithGrips update, and only for document-level text.
        Dim gripContext As DrawingContext = GripVisual.RenderOpen

        'Draw the grip point rectangle.
        If (UpdateType = CsUpdateType.Redraw And Selected = True Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
            Dim gripRect As New Rect
            ' Dividing by Document.Scale keeps the grip the same size on screen: gripSize 4 at
            ' scale 2 gives a 4-by-4 square in drawing units centered on Point. The pen thickness
            ' is scaled the same way.
            Dim gripSizeZoom As Double = gripSize / Document.Scale

            gripRect.Width = gripSizeZoom * 2
            gripRect.Height = gripSizeZoom * 2
            gripRect.X = Point.X - gripSizeZoom
            gripRect.Y = Point.Y - gripSizeZoom
            gripContext.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gripRect)
        End If

        gripContext.Close()

        'Close Drawing Context
        dc.Close()
    End Sub


    ''' <summary>
    ''' Follows the same render path as Update but draws the geometry directly and uses TextSize
    ''' without the font scale factor. It has no empty-text check and no guard around FormattedText
    ''' creation, and it hides document text on any sheet but the active one, master sheet included.
    ''' </summary>
    Public Sub Update_Backup(ByVal UpdateType As CsUpdateType)
        'Get Drawing Context
        Dim dc As DrawingContext
        If Selected = False Then
            ClearSelectionVisual()
            dc = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            dc = SelectionVisual.RenderOpen
        End If


        If ParentType = CsParentType.Document Then
            If SheetNumber <> Document.ActiveSheetNumber Or Document.Layers(Layer).Visible = False Then
                dc.Close()
                Exit Sub
            End If
        ElseIf ParentType = CsParentType.Symbol Then
            'Do nothing

        ElseIf ParentType <> CsParentType.IsNothing Then
            If Parent.SheetNumber <> Document.ActiveSheetNumber Or Not Document.Layers(Parent.Layer).Visible Then
                dc.Close()
                Exit Sub
            End If
        Else
            dc.Close()
            Exit Sub
        End If

        'Get Brush
        Dim borderBrush As SolidColorBrush
        If ParentType = CsParentType.Document Then
            If Color.Inherited Then
                borderBrush = New SolidColorBrush(Document.Layers(Layer).Color)
            Else
                borderBrush = New SolidColorBrush(Color.Color)
            End If
        ElseIf ParentType = CsParentType.SymbolReference Then


            If Color.Inherited Then
                If Parent.Color.Inherited Then
                    borderBrush = New SolidColorBrush(Document.Layers(Parent.Layer).Color)
                Else
                    borderBrush = New SolidColorBrush(Parent.Color.Color)
                End If
            Else
                borderBrush = New SolidColorBrush(Color.Color)
            End If


        Else
            borderBrush = New SolidColorBrush(Color.Color)
        End If
        If Selected Then
            If borderBrush.Color.Equals(Colors.White) Then
                borderBrush = New SolidColorBrush(Colors.Pink)
            Else
                borderBrush = CType(selColor, SolidColorBrush)
            End If
        End If

        'Create string
        Dim cFTF As New FormattedText(Text, System.Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont(Font, Bold, Italic), TextSize, borderBrush)
        If Underline Then cFTF.SetTextDecorations(TextDecorations.Underline)


        Dim fw As Double = (cFTF.Width) / 2
        Dim fh As Double = (cFTF.Height) / 2
        Dim h2 As Double = (cFTF.Height - cFTF.Extent) / 2
        fw = cFTF.Baseline
        fw = cFTF.LineHeight


        Dim textGeometry As Geometry
        textGeometry = cFTF.BuildGeometry(New Point(0, 0))
        fw = textGeometry.Bounds.Width / 2
        fh = textGeometry.Bounds.Height / 2


        Dim p0 As New Point(0, 0)
        Select Case TextAlignment
            Case CsTextAlignment.BottomLeft
                p0.X = p0.X - textGeometry.Bounds.X
                p0.Y = p0.Y - textGeometry.Bounds.Y - textGeometry.Bounds.Height
            Case CsTextAlignment.BottomCenter
                p0.X = p0.X - textGeometry.Bounds.X - fw
                p0.Y = p0.Y - textGeometry.Bounds.Y - textGeometry.Bounds.Height
            Case CsTextAlignment.BottomRight
                p0.X = p0.X - textGeometry.Bounds.X - textGeometry.Bounds.Width
                p0.Y = p0.Y - textGeometry.Bounds.Y - textGeometry.Bounds.Height
            Case CsTextAlignment.MiddleLeft
                p0.X = p0.X - textGeometry.Bounds.X
                p0.Y = p0.Y - cFTF.Height / 2
            Case CsTextAlignment.MiddleCenter
                p0.X = p0.X - textGeometry.Bounds.X - fw
                p0.Y = p0.Y - cFTF.Height / 2
            Case CsTextAlignment.MiddleRight
                p0.X = p0.X - textGeometry.Bounds.X - textGeometry.Bounds.Width
                p0.Y = p0.Y - cFTF.Height / 2
            Case CsTextAlignment.TopLeft
                p0.X = p0.X - textGeometry.Bounds.X
                p0.Y = p0.Y - textGeometry.Bounds.Y
            Case CsTextAlignment.TopCenter
                p0.X = p0.X - textGeometry.Bounds.X - fw
                p0.Y = p0.Y - textGeometry.Bounds.Y
            Case CsTextAlignment.TopRight
                p0.X = p0.X - textGeometry.Bounds.X - textGeometry.Bounds.Width
                p0.Y = p0.Y - textGeometry.Bounds.Y
        End Select

        Try
            textGeometry.Transform = New TranslateTransform(p0.X, p0.Y)
        Catch ex As Exception
        End Try

        dc.DrawGeometry(borderBrush, Nothing, textGeometry)


        Dim gripContext As DrawingContext = GripVisual.RenderOpen

        'Draw the grip point rectangle.
        If (UpdateType = CsUpdateType.Redraw And Selected = True Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
            Dim gripRect As New Rect
            Dim gripSizeZoom As Double = gripSize / Document.Scale

            gripRect.Width = gripSizeZoom * 2
            gripRect.Height = gripSizeZoom * 2
            gripRect.X = Point.X - gripSizeZoom
            gripRect.Y = Point.Y - gripSizeZoom
            gripContext.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gripRect)
        End If

        gripContext.Close()

        'Close Drawing Context
        dc.Close()
    End Sub

    ''' <summary>
    ''' Draws the FormattedText itself instead of its outline, anchoring on the layout box rather
    ''' than the ink. Every parent other than the document or none is checked against its parent's
    ''' sheet and layer, and color inheritance goes through that parent.
    ''' </summary>
    Public Sub Update_OLD(ByVal UpdateType As CsUpdateType)

        'Get Drawing Context
        Dim dc As DrawingContext
        If Selected = False Then
            ClearSelectionVisual()
            dc = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            dc = SelectionVisual.RenderOpen
        End If

        If ParentType = CsParentType.Document Then
            If SheetNumber <> Document.ActiveSheetNumber Or Document.Layers(Layer).Visible = False Then
                dc.Close()
                Exit Sub
            End If
        Else
            If ParentType = CsParentType.IsNothing Then
                dc.Close()
                Exit Sub
            Else
                If Parent.SheetNumber <> Document.ActiveSheetNumber Or Not Document.Layers(Parent.Layer).Visible Then
                    dc.Close()
                    Exit Sub
                End If
            End If
        End If

        'Get Brush
        Dim borderBrush As SolidColorBrush
        If ParentType = CsParentType.Document Then
            If Color.Inherited Then
                borderBrush = New SolidColorBrush(Document.Layers(Layer).Color)
            Else
                borderBrush = New SolidColorBrush(Color.Color)
            End If
        Else
            If Color.Inherited Then
                If Parent.Color.Inherited Then
                    borderBrush = New SolidColorBrush(Document.Layers(Parent.Layer).Color)
                Else
                    borderBrush = New SolidColorBrush(Parent.Color.Color)
                End If
            Else
                borderBrush = New SolidColorBrush(Color.Color)
            End If
        End If
        If Selected Then
            If borderBrush.Color.Equals(Colors.White) Then
                borderBrush = New SolidColorBrush(Colors.Pink)
            Else
                borderBrush = CType(selColor, SolidColorBrush)
            End If
        End If

        'Create string
        Dim cFTF As New FormattedText(Text, System.Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont(Font, Bold, Italic), TextSize, borderBrush)
        If Underline Then cFTF.SetTextDecorations(TextDecorations.Underline)


        Dim fw As Double = (cFTF.Width) / 2
        Dim fh As Double = (cFTF.Height) / 2
        Dim p0 As New Point(0, 0)
        ' Bottom alignments shift up by the full layout height, Middle ones by half, Top ones not
        ' at all; Center and Right alignments shift left by half or all of the width. A box 40
        ' wide and 16 high with BottomCenter is drawn from (-20,-16), so its bottom middle sits on
        ' the origin.
        Select Case TextAlignment
            Case CsTextAlignment.BottomLeft
                p0.X = p0.X
                p0.Y = p0.Y - cFTF.Height
            Case CsTextAlignment.BottomCenter
                p0.X = p0.X - fw
                p0.Y = p0.Y - cFTF.Height
            Case CsTextAlignment.BottomRight
                p0.X = p0.X - cFTF.Width
                p0.Y = p0.Y - cFTF.Height
            Case CsTextAlignment.MiddleLeft
                p0.X = p0.X
                p0.Y = p0.Y - fh
            Case CsTextAlignment.MiddleCenter
                p0.X = p0.X - fw
                p0.Y = p0.Y - fh
            Case CsTextAlignment.MiddleRight
                p0.X = p0.X - cFTF.Width
                p0.Y = p0.Y - fh
            Case CsTextAlignment.TopLeft
                p0.X = p0.X
                p0.Y = p0.Y
            Case CsTextAlignment.TopCenter
                p0.X = p0.X - fw
                p0.Y = p0.Y
            Case CsTextAlignment.TopRight
                p0.X = p0.X - cFTF.Width
                p0.Y = p0.Y
        End Select
        dc.DrawText(cFTF, p0)


        Dim gripContext As DrawingContext = GripVisual.RenderOpen

        'Draw the grip point rectangle.
        If (UpdateType = CsUpdateType.Redraw And Selected = True Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
            Dim gripRect As New Rect
            Dim gripSizeZoom As Double = gripSize / Document.Scale

            gripRect.Width = gripSizeZoom * 2
            gripRect.Height = gripSizeZoom * 2
            gripRect.X = Point.X - gripSizeZoom
            gripRect.Y = Point.Y - gripSizeZoom
            gripContext.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gripRect)
        End If

        gripContext.Close()

        'Close Drawing Context
        dc.Close()
    End Sub

    ''' <summary>
    ''' Prints the text as a filled GDI+ path. The string is added at the origin at the scaled size,
    ''' offset by the alignment, flipped to Y up, turned about the origin, moved to the converted
    ''' insertion point and filled with the color of the pen chosen by setEntityBrushAndPen. Nothing
    ''' is printed when the text is not visible or its font family cannot be created.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        Dim acPath As New System.Drawing.Drawing2D.GraphicsPath

        Dim pen1 As Windows.Media.Pen
        Dim brush1 As Windows.Media.Brush
        Dim pen As System.Drawing.Pen
        Dim brush As System.Drawing.Brush
        Dim p0, p2 As New PointF
        Dim textFont As System.Drawing.FontFamily
        Dim style As Integer
        Dim trans As New System.Drawing.Drawing2D.Matrix
        Dim rect, rect2 As New RectangleF


        Dim ts_factor As Double = GetTextScaleFactor(Font, Bold, Italic)


        ' Visibility is checked with the text's own sheet and layer, or with the parent's for any
        ' other parent; text with no parent is not printed.
        If ParentType = CsParentType.Document Then
            If Not IsEntityVisible(SheetNumber, Layer, Document) Then
                Exit Sub
            End If
        Else
            If ParentType = CsParentType.IsNothing Then
                Exit Sub
            Else
                If Not IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) Then Exit Sub
            End If
        End If

        ' The values 1, 2 and 4 are the Bold, Italic and Underline flags of
        ' System.Drawing.FontStyle, summed into one style, so bold italic gives 3.
        If Bold Then style = style + 1
        If Italic Then style = style + 2
        If Underline Then style = style + 4

        'Create font
        Try
            textFont = New System.Drawing.FontFamily(Font)
        Catch ex As Exception
            Exit Sub
        End Try

        'Translate Location
        p0 = convPoint(Point)   'General point shift. If any method uses the location point, it should use this variable
        ' Y is negated here and negated again in the final translate, so the path ends up at the
        ' converted point's own coordinates.
        p0.Y = -p0.Y

        ' Adding the string at the origin lets GetBounds give the ink box relative to the layout
        ' origin, in GDI+'s Y-down space.
        acPath.AddString(Text, textFont, style, CSng(TextSize) * ts_factor, New PointF(0, 0), System.Drawing.StringFormat.GenericTypographic)


        'Get Bounds
        rect = acPath.GetBounds
        Dim fw As Double = rect.Width / 2
        Dim fh As Double = rect.Height / 2

        Dim p As New PointF(0, 0)
        ' These offsets follow Update's, built from the ink box, but Middle alignments here center
        ' on the ink box instead of half the line height. With rect X=1, Y=3, W=40, H=12,
        ' MiddleLeft gives (-1,-9).
        Select Case TextAlignment
            Case CsTextAlignment.BottomLeft
                p.X = p.X - rect.X
                p.Y = p.Y - rect.Y - rect.Height
            Case CsTextAlignment.BottomCenter
                p.X = p.X - fw
                p.Y = p.Y - rect.Y - rect.Height
            Case CsTextAlignment.BottomRight
                p.X = p.X - rect.Width
                p.Y = p.Y - rect.Y - rect.Height
            Case CsTextAlignment.MiddleLeft
                p.X = p.X - rect.X
                p.Y = p.Y - rect.Y - fh
            Case CsTextAlignment.MiddleCenter
                p.X = p.X - rect.X - fw
                p.Y = p.Y - rect.Y - fh
            Case CsTextAlignment.MiddleRight
                p.X = p.X - rect.X - rect.Width
                p.Y = p.Y - rect.Y - fh
            Case CsTextAlignment.TopLeft
                p.X = p.X - rect.X
                p.Y = p.Y - rect.Y
            Case CsTextAlignment.TopCenter
                p.X = p.X - fw
                p.Y = p.Y - rect.Y
            Case CsTextAlignment.TopRight
                p.X = p.X - rect.Width
                p.Y = p.Y - rect.Y
        End Select
        ' Matrix operations prepend by default, so each point is flipped first and then shifted:
        ' (x,y) becomes (x + p.X, -(y + p.Y)). This applies the alignment in Y-down space and then
        ' turns the result Y-up.
        trans.Translate(p.X, -p.Y)
        trans.Scale(1, -1)

        'Update Trans
        acPath.Transform(trans)

        ' Rotation is a separate step after the flip and offset, about the origin, which is now
        ' the alignment point.
        trans = New System.Drawing.Drawing2D.Matrix
        trans.RotateAt(Rotation, New PointF(0, 0))
        acPath.Transform(trans)


        'Recenter
        trans = New System.Drawing.Drawing2D.Matrix
        ' Because p0.Y was negated above, -p0.Y gives back the converted Y.
        trans.Translate(p0.X, -p0.Y)
        acPath.Transform(trans)


        setEntityBrushAndPen(Me, brush1, pen1, CsUpdateType.Redraw)
        brush = convBrush(brush1, Me)
        pen = convPen(pen1)

        ' The fill color is taken from the pen's brush, read as a SolidColorBrush, alpha included.
        Dim b As Windows.Media.SolidColorBrush = pen1.Brush
        g.FillPath(New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(b.Color.A, b.Color.R, b.Color.G, b.Color.B)), acPath)

    End Sub

    ''' <summary>
    ''' GDI+ printing variant that measures with an unscaled TextSize and GenericDefault. It starts
    ''' the offset from the converted insertion point instead of the origin, does not use the ink
    ''' box's X and Y, treats only the active sheet as visible, and builds the string path a second
    ''' time before transforming it.
    ''' </summary>
    Public Sub PrintGDIPlus_BACKUP(ByRef g As System.Drawing.Graphics)
        Dim textBounds As Rect

        Dim acPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim pen1 As Media.Pen
        Dim brush1 As Media.Brush
        Dim pen As System.Drawing.Pen
        Dim brush As System.Drawing.Brush
        Dim p As New PointF
        Dim textFont As System.Drawing.FontFamily
        Dim style As Integer
        Dim trans As New System.Drawing.Drawing2D.Matrix
        Dim rect, rect2 As New RectangleF


        If ParentType = CsParentType.Document Then
            If SheetNumber <> Document.ActiveSheetNumber Or Document.Layers(Layer).Visible = False Then
                Exit Sub
            End If
        Else
            If ParentType = CsParentType.IsNothing Then
                Exit Sub
            Else
                If Parent.SheetNumber <> Document.ActiveSheetNumber Or Not Document.Layers(Parent.Layer).Visible Then
                    Exit Sub
                End If
            End If
        End If

        textBounds = Bounds
        p = New PointF(0, 0)
        textFont = New System.Drawing.FontFamily(Font)
        trans = New System.Drawing.Drawing2D.Matrix()
        rect = New RectangleF(0, 0, 0, 0)


        If Bold Then style = style + 1
        If Italic Then style = style + 2
        If Underline Then style = style + 4

        p = convPoint(Point)
        p.Y = -p.Y

        'Create string
        acPath.AddString(Text, textFont, style, TextSize, New PointF(0, 0), System.Drawing.StringFormat.GenericDefault)

        'Get Bounds
        rect = acPath.GetBounds
        Dim fw As Double = rect.Width / 2
        Dim fh As Double = rect.Height / 2
        Select Case TextAlignment
            Case CsTextAlignment.BottomLeft
                p.X = p.X
                p.Y = p.Y - rect.Height
            Case CsTextAlignment.BottomCenter
                p.X = p.X - fw
                p.Y = p.Y - rect.Height
            Case CsTextAlignment.BottomRight
                p.X = p.X - rect.Width
                p.Y = p.Y - rect.Height
            Case CsTextAlignment.MiddleLeft
                p.X = p.X
                p.Y = p.Y - fh
            Case CsTextAlignment.MiddleCenter
                p.X = p.X - fw
                p.Y = p.Y - fh
            Case CsTextAlignment.MiddleRight
                p.X = p.X - rect.Width
                p.Y = p.Y - fh
            Case CsTextAlignment.TopLeft
                p.X = p.X
                p.Y = p.Y
            Case CsTextAlignment.TopCenter
                p.X = p.X - fw
                p.Y = p.Y
            Case CsTextAlignment.TopRight
                p.X = p.X - rect.Width
                p.Y = p.Y
        End Select
        ' With the default prepend order, the matrix applies Scale first, then RotateAt, then
        ' Translate, so the flipped text turns about the origin before it is moved to p.
        trans.Translate(p.X, -p.Y)

        'Draw Text
        trans.RotateAt(Rotation, New PointF(0, 0))
        trans.Scale(1, -1)


        ' The first path was used only to measure bounds; a fresh path is built and transformed
        ' for the fill.
        acPath = New System.Drawing.Drawing2D.GraphicsPath
        acPath.AddString(Text, textFont, style, TextSize, New PointF(0, 0), System.Drawing.StringFormat.GenericDefault)
        acPath.Transform(trans)

        setEntityBrushAndPen(Me, brush1, pen1, CsUpdateType.Redraw)
        brush = convBrush(brush1, Me)
        pen = convPen(pen1)

        Dim b As Windows.Media.SolidColorBrush = pen1.Brush
        g.FillPath(New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(b.Color.A, b.Color.R, b.Color.G, b.Color.B)), acPath)


    End Sub

    ''' <summary>
    ''' Fills this text from a DXF TEXT, MTEXT or ATTDEF entity: layer and color first, then the
    ''' text, height, rotation, point and alignment for that entity type, then the font from the
    ''' text style. Point and Rotation go through their setters, so the visual transforms follow.
    ''' The height is stored as TextSize unchanged, so the drawn size is that height times the
    ''' font's scale factor.
    ''' </summary>
    Public Sub Import(ByRef doc As CsDocument, ByVal acEnt As WW.Cad.Model.Entities.DxfEntity, Optional ByVal skipPoints As Boolean = False)
        Dim style As WW.Cad.Model.Tables.DxfTextStyle

        Layer = acEnt.Layer.Name
        GetCsColorFromDxfEntity(Me, acEnt)

        'Do Specific Data

        Select Case acEnt.EntityType


            Case "TEXT"
                Dim acTxt As WW.Cad.Model.Entities.DxfText = CType(acEnt, WW.Cad.Model.Entities.DxfText)
                style = acTxt.Style
                Text = acTxt.Text
                TextSize = acTxt.Height
                ' The entity's rotation is converted from radians to the degrees Rotation uses.
                Rotation = convRadianToDegree(acTxt.Rotation)

                ' Without a second alignment point, the first one is the start of the baseline and
                ' the text is left-aligned on it. Otherwise the second point is taken first and
                ' replaced by the first only for aligned or fit text and for left-baseline text.
                If acTxt.AlignmentPoint2.HasValue = False Then
                    'acTxt.AlignmentPoint1 is the alignment point
                    Point = convDxfPoint(acTxt.AlignmentPoint1)
                    TextAlignment = CsTextAlignment.BottomLeft
                Else
                    Point = convDxfPoint(acTxt.AlignmentPoint2.Value)

                    ' Baseline is treated as Bottom, the Middle horizontal alignment is treated
                    ' like Center, and any other horizontal value falls back to left alignment.
                    Select Case acTxt.HorizontalAlignment
                        Case WW.Cad.Model.Entities.TextHorizontalAlignment.Aligned, WW.Cad.Model.Entities.TextHorizontalAlignment.Fit
                            Point = convDxfPoint(acTxt.AlignmentPoint1)
                            TextAlignment = CsTextAlignment.BottomLeft

                        Case WW.Cad.Model.Entities.TextHorizontalAlignment.Left
                            Select Case acTxt.VerticalAlignment
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                    'acTxt.AlignmentPoint1 is the baseline
                                    Point = convDxfPoint(acTxt.AlignmentPoint1)
                                    TextAlignment = CsTextAlignment.BottomLeft
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                    'acTxt.AlignmentPoint1 is bottom left
                                    TextAlignment = CsTextAlignment.BottomLeft
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                    'acTxt.AlignmentPoint1 is middle left
                                    TextAlignment = CsTextAlignment.MiddleLeft
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                    'acTxt.AlignmentPoint1 is top left
                                    TextAlignment = CsTextAlignment.TopLeft
                            End Select
                        Case WW.Cad.Model.Entities.TextHorizontalAlignment.Center
                            Select Case acTxt.VerticalAlignment
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                    'acTxt.AlignmentPoint1 is the baseline
                                    TextAlignment = CsTextAlignment.BottomCenter
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                    'acTxt.AlignmentPoint1 is bottom center
                                    TextAlignment = CsTextAlignment.BottomCenter
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                    'acTxt.AlignmentPoint1 is middle center
                                    TextAlignment = CsTextAlignment.MiddleCenter
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                    'acTxt.AlignmentPoint1 is top center
                                    TextAlignment = CsTextAlignment.TopCenter
                            End Select
                        Case WW.Cad.Model.Entities.TextHorizontalAlignment.Middle
                            Select Case acTxt.VerticalAlignment
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                    'acTxt.AlignmentPoint1 is the baseline
                                    TextAlignment = CsTextAlignment.BottomCenter
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                    'acTxt.AlignmentPoint1 is bottom center
                                    TextAlignment = CsTextAlignment.BottomCenter
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                    'acTxt.AlignmentPoint1 is middle center
                                    TextAlignment = CsTextAlignment.MiddleCenter
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                    'acTxt.AlignmentPoint1 is top center
                                    TextAlignment = CsTextAlignment.TopCenter
                            End Select
                        Case WW.Cad.Model.Entities.TextHorizontalAlignment.Right
                            Select Case acTxt.VerticalAlignment
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                    'acTxt.AlignmentPoint1 is the baseline
                                    TextAlignment = CsTextAlignment.BottomRight
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                    'acTxt.AlignmentPoint1 is bottom right
                                    TextAlignment = CsTextAlignment.BottomRight
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                    'acTxt.AlignmentPoint1 is middle right
                                    TextAlignment = CsTextAlignment.MiddleRight
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                    'acTxt.AlignmentPoint1 is top right
                                    TextAlignment = CsTextAlignment.TopRight
                            End Select
                        Case Else
                            Select Case acTxt.VerticalAlignment
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                    TextAlignment = CsTextAlignment.BottomLeft
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                    TextAlignment = CsTextAlignment.BottomLeft
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                    TextAlignment = CsTextAlignment.MiddleLeft
                                Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                    TextAlignment = CsTextAlignment.TopLeft
                            End Select
                    End Select
                End If

            ' MTEXT has a single insertion point and an attachment point that maps one-to-one onto
            ' the nine alignments. Its rotation is the angle of its X axis direction seen from the
            ' origin.
            Case "MTEXT"
                Dim acMTxt As WW.Cad.Model.Entities.DxfMText = CType(acEnt, WW.Cad.Model.Entities.DxfMText)
                style = acMTxt.Style
                Point = convDxfPoint(acMTxt.InsertionPoint)
                Text = convDxfText(acMTxt.Text)
                TextSize = acMTxt.Height
                Rotation = getAngle(New Point(0, 0), convDxfPoint(CType(acMTxt.XAxis, WW.Math.Point3D)))

                Select Case acMTxt.AttachmentPoint
                    Case WW.Cad.Model.Entities.AttachmentPoint.Bottom_Left
                        TextAlignment = CsTextAlignment.BottomLeft
                    Case WW.Cad.Model.Entities.AttachmentPoint.Bottom_Center
                        TextAlignment = CsTextAlignment.BottomCenter
                    Case WW.Cad.Model.Entities.AttachmentPoint.Bottom_Right
                        TextAlignment = CsTextAlignment.BottomRight
                    Case WW.Cad.Model.Entities.AttachmentPoint.Middle_Left
                        TextAlignment = CsTextAlignment.MiddleLeft
                    Case WW.Cad.Model.Entities.AttachmentPoint.Middle_Center
                        TextAlignment = CsTextAlignment.MiddleCenter
                    Case WW.Cad.Model.Entities.AttachmentPoint.Middle_Right
                        TextAlignment = CsTextAlignment.MiddleRight
                    Case WW.Cad.Model.Entities.AttachmentPoint.Top_Left
                        TextAlignment = CsTextAlignment.TopLeft
                    Case WW.Cad.Model.Entities.AttachmentPoint.Top_Center
                        TextAlignment = CsTextAlignment.TopCenter
                    Case WW.Cad.Model.Entities.AttachmentPoint.Top_Right
                        TextAlignment = CsTextAlignment.TopRight
                End Select

            ' Attribute definitions take their tag as AttributeID and their default text as Text.
            ' Unlike TEXT, the second alignment point is used whenever it exists, and the
            ' alignment switch runs even when it does not.
            Case "ATTDEF"
                Dim acAttDef As WW.Cad.Model.Entities.DxfAttributeDefinition = CType(acEnt, WW.Cad.Model.Entities.DxfAttributeDefinition)
                style = acAttDef.Style
                AttributeID = acAttDef.TagString
                Text = acAttDef.Text
                TextSize = acAttDef.Height
                Rotation = convRadianToDegree(acAttDef.Rotation)
                If acAttDef.AlignmentPoint2.HasValue Then
                    Point = convDxfPoint(acAttDef.AlignmentPoint2.Value)
                Else
                    Point = convDxfPoint(acAttDef.AlignmentPoint1)
                End If

                Select Case acAttDef.HorizontalAlignment
                    Case WW.Cad.Model.Entities.TextHorizontalAlignment.Aligned, WW.Cad.Model.Entities.TextHorizontalAlignment.Fit
                        Point = convDxfPoint(acAttDef.AlignmentPoint1)
                        TextAlignment = CsTextAlignment.BottomLeft

                    Case WW.Cad.Model.Entities.TextHorizontalAlignment.Left
                        Select Case acAttDef.VerticalAlignment
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                'acTxt.AlignmentPoint1 is the baseline
                                Point = convDxfPoint(acAttDef.AlignmentPoint1)
                                TextAlignment = CsTextAlignment.BottomLeft
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                'acTxt.AlignmentPoint1 is bottom left
                                TextAlignment = CsTextAlignment.BottomLeft
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                'acTxt.AlignmentPoint1 is middle left
                                TextAlignment = CsTextAlignment.MiddleLeft
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                'acTxt.AlignmentPoint1 is top left
                                TextAlignment = CsTextAlignment.TopLeft
                        End Select
                    Case WW.Cad.Model.Entities.TextHorizontalAlignment.Center
                        Select Case acAttDef.VerticalAlignment
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                'acTxt.AlignmentPoint1 is the baseline
                                TextAlignment = CsTextAlignment.BottomCenter
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                'acTxt.AlignmentPoint1 is bottom center
                                TextAlignment = CsTextAlignment.BottomCenter
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                'acTxt.AlignmentPoint1 is middle center
                                TextAlignment = CsTextAlignment.MiddleCenter
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                'acTxt.AlignmentPoint1 is top center
                                TextAlignment = CsTextAlignment.TopCenter
                        End Select
                    Case WW.Cad.Model.Entities.TextHorizontalAlignment.Middle
                        Select Case acAttDef.VerticalAlignment
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                'acTxt.AlignmentPoint1 is the baseline
                                TextAlignment = CsTextAlignment.BottomCenter
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                'acTxt.AlignmentPoint1 is bottom center
                                TextAlignment = CsTextAlignment.BottomCenter
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                'acTxt.AlignmentPoint1 is middle center
                                TextAlignment = CsTextAlignment.MiddleCenter
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                'acTxt.AlignmentPoint1 is top center
                                TextAlignment = CsTextAlignment.TopCenter
                        End Select
                    Case WW.Cad.Model.Entities.TextHorizontalAlignment.Right
                        Select Case acAttDef.VerticalAlignment
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                'acTxt.AlignmentPoint1 is the baseline
                                TextAlignment = CsTextAlignment.BottomRight
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                'acTxt.AlignmentPoint1 is bottom right
                                TextAlignment = CsTextAlignment.BottomRight
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                'acTxt.AlignmentPoint1 is middle right
                                TextAlignment = CsTextAlignment.MiddleRight
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                'acTxt.AlignmentPoint1 is top right
                                TextAlignment = CsTextAlignment.TopRight
                        End Select
                    Case Else
                        Select Case acAttDef.VerticalAlignment
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Baseline
                                TextAlignment = CsTextAlignment.BottomLeft
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                                TextAlignment = CsTextAlignment.BottomLeft
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                                TextAlignment = CsTextAlignment.MiddleLeft
                            Case WW.Cad.Model.Entities.TextVerticalAlignment.Top
                                TextAlignment = CsTextAlignment.TopLeft
                        End Select
                End Select

        End Select

        ' Only styles whose font file ends in .ttf keep their family name; any other font file
        ' falls back to Arial.
        If style.FontFilename.ToLower.EndsWith(".ttf") Then
            Font = style.FontFamily.Name
        Else
            Font = "Arial"
        End If
        ' The text is drawn only when there is text or an attribute ID; Update itself still skips
        ' empty text.
        If Text <> "" Or AttributeID <> "" Then Update(CsUpdateType.Redraw)
    End Sub

    ''' <summary>
    ''' Builds and returns a new DXF entity from this text: MTEXT when there is no attribute ID, an
    ''' attribute definition otherwise. Both get the same layer, line type, color and text-style
    ''' handling, and their alignment mapping is the inverse of Import's, so an exported text reads
    ''' back with the same alignment.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfEntity
        'Create a new style for the text
        Dim textStyleName As String = Font & "-" & Bold & "-" & Italic

        'Check if there is an attribute id
        If AttributeID = "" Then
            'Create Text
            Dim acTxt As New WW.Cad.Model.Entities.DxfMText

            'Do General Data
            acTxt.Layer = mdl.Layers.Item(Layer)
            ' Text in a symbol or symbol reference passes True to getDxfLineStyleName, and any
            ' other parent passes False.
            If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                acTxt.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, True))
            Else
                acTxt.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, False))
            End If
            acTxt.LineWeight = -3

            ' Inherited color is exported as ByLayer; otherwise the explicit color is converted.
            If Color.Inherited Then
                acTxt.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
            Else
                acTxt.Color = ConvDxfEntityColor(Color.Color)
            End If

            'Do Specific Data
            acTxt.InsertionPoint = convDxfPoint(Point)
            ' setDxfTextStyle is called with the same name before TextStyles is indexed by it. The
            ' name joins font, bold and italic, as in Arial-True-False, so each combination has
            ' its own style.
            setDxfTextStyle(mdl, textStyleName, Font, Bold, Italic)
            acTxt.Style = mdl.TextStyles.Item(textStyleName)
            acTxt.Height = TextSize


            ' The X axis is the unit vector at Rotation from the origin, which Import turns back
            ' into the same angle with getAngle.
            acTxt.XAxis = CType(convDxfPoint(getPointPolar(New Point(0, 0), 1, Rotation)), WW.Math.Vector3D)

            '1 - Top left
            '2 - Top center
            '3 - Top right
            '4 - Middle left
            '5 - Middle center
            '6 - Middle right
            '7 - Bottom left
            '8 - Bottom center
            '9 - Bottom right
            Select Case TextAlignment
                Case CsTextAlignment.TopLeft
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Top_Left
                Case CsTextAlignment.TopCenter
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Top_Center
                Case CsTextAlignment.TopRight
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Top_Right
                Case CsTextAlignment.MiddleLeft
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Middle_Left
                Case CsTextAlignment.MiddleCenter
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Middle_Center
                Case CsTextAlignment.MiddleRight
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Middle_Right
                Case CsTextAlignment.BottomLeft
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Bottom_Left
                Case CsTextAlignment.BottomCenter
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Bottom_Center
                Case CsTextAlignment.BottomRight
                    acTxt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.Bottom_Right
            End Select

            ' The content is built by convToDxfText from the text together with its font, bold,
            ' italic and underline settings.
            acTxt.Text = convToDxfText(Text, Font, Bold, Italic, Underline)

            Export = acTxt
        Else
            'Create Attribute Definition
            Dim acTxt As New WW.Cad.Model.Entities.DxfAttributeDefinition

            'Do General Data
            acTxt.Layer = mdl.Layers.Item(Layer)
            If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                acTxt.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, True))
            Else
                acTxt.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, False))
            End If

            acTxt.LineWeight = -3

            If Color.Inherited Then
                acTxt.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
            Else
                acTxt.Color = ConvDxfEntityColor(Color.Color)
            End If

            'Do Specific Data
            acTxt.AlignmentPoint1 = New WW.Math.Point3D(Point.X, Point.Y, 0)
            ' Both alignment points hold Point, so whichever one Import picks, the location reads
            ' back unchanged.
            acTxt.AlignmentPoint2 = New WW.Math.Point3D(Point.X, Point.Y, 0)
            setDxfTextStyle(mdl, textStyleName, Font, Bold, Italic)
            acTxt.Style = mdl.TextStyles.Item(textStyleName)

            Select Case TextAlignment
                Case CsTextAlignment.TopLeft
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Left
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Top
                Case CsTextAlignment.TopCenter
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Center
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Top
                Case CsTextAlignment.TopRight
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Right
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Top

                Case CsTextAlignment.MiddleLeft
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Left
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                Case CsTextAlignment.MiddleCenter
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Center
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Middle
                Case CsTextAlignment.MiddleRight
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Right
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Middle

                Case CsTextAlignment.BottomLeft
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Left
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                Case CsTextAlignment.BottomCenter
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Center
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
                Case CsTextAlignment.BottomRight
                    acTxt.HorizontalAlignment = WW.Cad.Model.Entities.TextHorizontalAlignment.Right
                    acTxt.VerticalAlignment = WW.Cad.Model.Entities.TextVerticalAlignment.Bottom
            End Select
            ' Text serves as both the prompt and the default value of the attribute.
            acTxt.PromptString = Text
            ' For example, "Lot A 1" is written as the tag "LotA1"; an ID made only of spaces is
            ' written as an empty tag.
            acTxt.TagString = AttributeID.Replace(" ", "") 'Replace any empty spaces with nothing because they are not allowed
            acTxt.Text = Text
            acTxt.Height = TextSize
            ' Rotation goes out in radians, the reverse of Import's conversion.
            acTxt.Rotation = convDegreeToRadian(Rotation)
            Export = acTxt
        End If
    End Function

End Class
