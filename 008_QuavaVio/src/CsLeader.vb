' Models a leader annotation: a polyline whose first point is the arrow tip and whose last point
' anchors an optional horizontal text label, which can be extended by a horizontal segment running
' along the text. Update is the central routine. It checks visibility, draws lines into MainVisual
' or SelectionVisual and text into Y-mirrored child visuals, and caches the final polyline, text
' origin, arrow wing points and text side in fields. Save and the DXF Export then read those
' cached fields, so Export reflects the geometry as of the last Update. Grip moves, offsets,
' rotation and scaling change Points directly; only MoveGripPoint redraws, and the others leave
' redrawing to a later Update. GDI+ printing repeats the same placement rules, and
' UpdateQuantityLabel either rewrites the text from attached plant entities or deletes the leader
' when none remain.
Imports System.IO
Imports System.Windows.Media
Imports System.Windows
Imports System.Windows.Media.Animation
Imports WW.Math
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Tables
Imports WW.Cad.Model.Entities
Imports WW.Cad.IO
Imports QuavaVio.modCAD

Imports System.Math
Imports QuavaVio.modMain
Imports QuavaVio.modTranslateDwg
Imports QuavaVio.modFormulas
Imports QuavaVio.modConversions
Imports QuavaVio.CsEnumerations

Public Class CsLeader
    Inherits CsEntity

    ''' <summary>
    ''' Vertices in drawing coordinates with Y up. Index 0 is the arrow tip and the last entry is
    ''' the text anchor. Update and PrintGDIPlus draw nothing with fewer than two points, and the
    ''' bounds and angle code index the last two entries.
    ''' </summary>
    Private pPoints As Media.PointCollection = New Media.PointCollection
    Private pLeaderType As CsLeaderType = CsLeaderType.Arrow
    ''' <summary>
    ''' Length of the arrow head, measured back from the tip along the first segment; the wings sit
    ''' a third of this value either side of that base point.
    ''' </summary>
    Private pArrowSize As Double = 1
    ''' <summary>
    ''' When set, and the text is non-empty and not Middle aligned, one more vertex is appended so
    ''' the leader continues horizontally along the text.
    ''' </summary>
    Private pExtendLeader As Boolean
    Private pAlignment As CsLeaderAlignment = CsLeaderAlignment.Bottom
    Private pText As String = ""
    Private pFont As String = "Arial"
    ''' <summary>
    ''' Text height used for measuring and drawing. Update draws no text when it is zero or less,
    ''' and a quarter of it is the horizontal gap between the anchor and the text.
    ''' </summary>
    Private pSize As Double = 1
    Private pBold As Boolean = False
    Private pItalic As Boolean = False
    ''' <summary>
    ''' Child of MainVisual that receives the text while unselected. It and sdv are mirrored
    ''' vertically in the constructor so glyphs, which WPF lays out with Y down, read upright in the
    ''' Y-up drawing.
    ''' </summary>
    Private mdv As New Media.DrawingVisual
    ''' <summary>
    ''' Child of SelectionVisual that receives the text while the leader is selected; Update empties
    ''' whichever of the two text visuals is not being drawn into.
    ''' </summary>
    Private sdv As New Media.DrawingVisual
    ''' <summary>
    ''' Outline of the drawn text in the mirrored space of mdv/sdv. Update rebuilds it and
    ''' getBoundingPath resets it to empty when there is no text; SelectHitTest tests against its
    ''' bounds after negating the hit point's Y.
    ''' </summary>
    Private TextPath As New Media.PathGeometry
    ''' <summary>
    ''' Handles of plant entities this leader labels, stored with the handle itself as key so
    ''' Collection.Add rejects duplicates. UpdateQuantityLabel totals their quantities, and
    ''' Save/Load persist them.
    ''' </summary>
    Public AttachedPlantHandles As New Collection
    ''' <summary>
    ''' Polyline actually drawn by the last Update: Points plus the optional extension vertex. Save
    ''' writes it and Export builds the DXF polyline from it, so both see an empty list until Update
    ''' has run with two or more points.
    ''' </summary>
    Private leaderPoints As New Media.PointCollection
    Private tPoint As Point 'text placement point
    Private arrowPoint1 As Point 'one of two left and right arrow edges
    Private arrowPoint2 As Point 'one of two left and right arrow edges
    ''' <summary>
    ''' Set by Update: True when the text is placed to the right of the anchor, False when to the
    ''' left. It keeps its last value when Update draws no text.
    ''' </summary>
    Private isLeftAligned As Boolean

    ''' <summary>
    ''' Attaches the new leader's visuals under its container. For a document it goes into the
    ''' master drawing or the normal drawing depending on the active sheet, taking the active sheet
    ''' and layer; for a symbol only the entity visual is attached; for a symbol reference the
    ''' selection visual is hooked to the reference as well. Parent and Handle are set first, and
    ''' the branches below then read ParentType and Parent.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object)

        Parent = ParentContainer
        Handle = generateHandle()

        ' MainVisual is nested in EntityVisual, so attaching EntityVisual to a drawing below also
        ' brings the leader's lines along.
        EntityVisual.Children.Add(MainVisual)
        Select Case ParentType
            Case CsParentType.Document
                Document = Parent
                SheetNumber = Document.ActiveSheetNumber
                Layer = Parent.ActiveLayer.Name
                ' Leaders on a master sheet live in MasterDrawing rather than Drawing; Delete
                ' therefore tries to remove from both.
                If Document.Sheets(SheetNumber).IsMasterSheet Then
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If

            Case CsParentType.Symbol
                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)

            Case CsParentType.SymbolReference
                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)
                Parent.SelectionVisual.Children.Add(SelectionVisual)

        End Select

        ' Document stays Nothing for any parent type not handled above, in which case colour, line
        ' style and thickness are left as they are.
        If Document IsNot Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If

        ' Text visuals sit inside the line visuals, so clearing or hiding MainVisual or
        ' SelectionVisual affects the text drawn in mdv or sdv too.
        MainVisual.Children.Add(mdv)
        SelectionVisual.Children.Add(sdv)

        ' Mirror about the X axis. Update negates the anchor's Y before placing text, so the text
        ' lands at the right height while its glyphs are not upside down; for example, an anchor
        ' at y = 5 is placed at y = -5 and mirrored back to 5.
        mdv.Transform = New ScaleTransform(1, -1, 0, 0)
        sdv.Transform = New ScaleTransform(1, -1, 0, 0)

    End Sub

    ''' <summary>
    ''' Setting replaces the whole collection reference; the cached leaderPoints and arrow points do
    ''' not follow until Update runs.
    ''' </summary>
    Public Property Points() As Media.PointCollection
        Get
            Return pPoints
        End Get
        Set(ByVal value As Media.PointCollection)
            pPoints = value
        End Set
    End Property

    ''' <summary>
    ''' Anchor for the label, which is the last vertex; a leader with no points reports (0, 0)
    ''' rather than throwing.
    ''' </summary>
    Public ReadOnly Property TextPoint() As Point
        Get
            If Points.Count > 0 Then
                Return Points(Points.Count - 1)
            Else
                Return New Point(0, 0)
            End If
        End Get
    End Property

    Public Property LeaderType() As CsLeaderType
        Get
            Return pLeaderType
        End Get
        Set(ByVal value As CsLeaderType)
            pLeaderType = value
        End Set
    End Property

    Public Property ExtendLeader() As Boolean
        Get
            Return pExtendLeader
        End Get
        Set(ByVal value As Boolean)
            pExtendLeader = value
        End Set
    End Property

    Public Property ArrowSize() As Double
        Get
            Return pArrowSize
        End Get
        Set(ByVal value As Double)
            pArrowSize = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return pText
        End Get
        Set(ByVal value As String)
            pText = value
        End Set
    End Property

    Public Property Font() As String
        Get
            Return pFont
        End Get
        Set(ByVal value As String)
            pFont = value
        End Set
    End Property

    Public Property TextAlignment() As CsLeaderAlignment
        Get
            Return pAlignment
        End Get
        Set(ByVal value As CsLeaderAlignment)
            pAlignment = value
        End Set
    End Property

    Public Property TextSize() As Double
        Get
            Return pSize
        End Get
        Set(ByVal value As Double)
            pSize = value
        End Set
    End Property

    Public Property Bold() As Boolean
        Get
            Return pBold
        End Get
        Set(ByVal value As Boolean)
            pBold = value
        End Set
    End Property

    Public Property Italic() As Boolean
        Get
            Return pItalic
        End Get
        Set(ByVal value As Boolean)
            pItalic = value
        End Set
    End Property

    ''' <summary>
    ''' Union of the text box from getBoundingPath and the content bounds of the visual holding the
    ''' lines (SelectionVisual when selected, MainVisual otherwise). Example: a text box
    ''' (0,0)-(10,2) and a content rect at (-1,1) sized 5x5 give min (-1,0) and max (10,6), so the
    ''' result is (-1,0) sized 11x6. getBoundingPath reads the last two points, so this property
    ''' needs at least two.
    ''' </summary>
    Public Overrides ReadOnly Property Bounds() As System.Windows.Rect
        Get

            Dim tBounds As System.Windows.Rect
            Dim min As Point
            Dim max As Point

            'get path bounds
            Dim BoundingPath As System.Windows.Media.PathGeometry = getBoundingPath()
            ' When there is no text box, min and max start from the content bounds below.
            If Not BoundingPath.Bounds.IsEmpty Then

                ' Seed min and max from the text box. When there is no box they stay at (0,0)
                ' unless the next block replaces them.
                tBounds = BoundingPath.Bounds
                min.X = tBounds.X
                min.Y = tBounds.Y
                max.X = tBounds.X + tBounds.Width
                max.Y = tBounds.Y + tBounds.Height

            End If

            'get main/selection bounds
            If Selected Then
                tBounds = SelectionVisual.ContentBounds
            Else
                tBounds = MainVisual.ContentBounds
            End If

            ' Without a text box, seed from the content rect so the edge checks below do not
            ' stretch the result to the origin. If both are empty, every comparison against
            ' Rect.Empty's infinite values fails and a zero-sized rect at (0,0) is returned.
            If BoundingPath.Bounds.IsEmpty AndAlso Not tBounds.IsEmpty Then
                min = tBounds.TopLeft
                max = tBounds.BottomRight
            End If

            ' Grow min/max edge by edge to cover the content rect; an empty content rect leaves
            ' the text box unchanged because its infinite coordinates fail each test.
            If tBounds.X < min.X Then min.X = tBounds.X
            If tBounds.Y < min.Y Then min.Y = tBounds.Y
            If tBounds.X + tBounds.Width > max.X Then max.X = tBounds.X + tBounds.Width
            If tBounds.Y + tBounds.Height > max.Y Then max.Y = tBounds.Y + tBounds.Height

            Dim rBounds As System.Windows.Rect
            rBounds.X = min.X
            rBounds.Y = min.Y
            rBounds.Width = max.X - min.X
            rBounds.Height = max.Y - min.Y

            Return rBounds

        End Get
    End Property

    ''' <summary>
    ''' Detaches the leader from the drawings, the selection and grip visuals, the entity table and
    ''' the selection list. Each step has its own empty Try so that one failing removal does not
    ''' stop the rest. Unless CancelUndo is set, the leader is added to DeleteHold;
    ''' UpdateQuantityLabel calls Delete(0), which converts to False and so records it there.
    ''' </summary>
    Public Overrides Sub Delete(Optional ByVal CancelUndo As Boolean = False)

        'remove the entity
        Try
            Document.Drawing.Children.Remove(EntityVisual)
        Catch ex As Exception
            'errors even if it does not exist in Document.drawing.children collection
        End Try

        'remove
        Try
            Document.MasterDrawing.Children.Remove(EntityVisual)
        Catch ex As Exception
        End Try

        'remove
        Try
            Document.Selection.SelectionVisual.Children.Remove(SelectionVisual)
        Catch ex As Exception
        End Try

        'remove
        Try
            Document.Selection.GripVisual.Children.Remove(GripVisual)
        Catch ex As Exception
        End Try

        'remove
        Try
            Document.Entities.Remove(Handle)
        Catch ex As Exception
        End Try

        Try
            If Document.Selection.Items.Contains(Handle) Then Document.Selection.Items.Remove(Handle)
        Catch ex As Exception
        End Try

        If Not CancelUndo Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns True when hitPoint lies on the stroked leader polyline or inside the box of the
    ''' drawn text. The stroke width is the leader's own thickness or, when inherited, its layer's.
    ''' Inside a symbol reference, an inherited thickness falls back to the reference's own
    ''' thickness and then to the reference's layer. Other parent types leave it at 0 and rely on
    ''' the minimum below.
    ''' </summary>
    Public Overrides Function SelectHitTest(ByVal hitPoint As Point) As Boolean

        Dim pen As New System.Windows.Media.Pen
        Dim tLineThickness As Double

        'get the linethickness
        Select Case ParentType

            Case CsParentType.Document
                If LineThickness.Inherited Then
                    tLineThickness = Document.Layers(Layer).LineThickness
                Else
                    tLineThickness = LineThickness.Thickness
                End If


            Case CsParentType.SymbolReference

                Dim sr As CsSymbolReference = Parent

                If LineThickness.Inherited Then
                    If sr.LineThickness.Inherited Then
                        tLineThickness = Document.Layers(sr.Layer).LineThickness
                    Else
                        tLineThickness = sr.LineThickness.Thickness
                    End If
                Else
                    tLineThickness = LineThickness.Thickness
                End If

        End Select

        'minimum selection width
        If modMain.selDistance * 2 / Document.Scale > tLineThickness Then tLineThickness = modMain.selDistance * 2 / Document.Scale

        ' The pen was widened above to at least twice selDistance divided by the document scale,
        ' so the pick band tracks the zoom. For example, selDistance 5 at scale 2 makes a 1-unit
        ' line pickable within a 5-unit band.
        pen.Brush = Brushes.Black
        pen.Thickness = tLineThickness
        pen.DashStyle = DashStyles.Solid

        ' Path is the leader polyline (without arrow head or text) assigned in Update, so hits
        ' follow the last redraw; the small relative tolerance only controls how finely the
        ' geometry is flattened.
        If Path.StrokeContains(pen, hitPoint, 0.001, ToleranceType.Relative) Then
            Return True
        Else
            Try
                'check text
                If Text <> "" And TextSize > 0 Then
                    ' TextPath lives in the mirrored text space, so the hit point's Y is negated
                    ' before the containment test; any exception in this block counts as a miss.
                    Dim tRect As System.Windows.Rect = TextPath.Bounds
                    If tRect.Contains(New Point(hitPoint.X, hitPoint.Y * -1)) Then Return True
                End If
            Catch ex As Exception
            End Try
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds a closed rectangle around where the label sits, used by Bounds. The size comes from
    ''' FormattedText at plain TextSize, without the widen factor Update applies. The rectangle is
    ''' built with its left edge at x = 0 and a vertical range chosen by alignment, then shifted to
    ''' the anchor: right of it by offset when the last segment's angle is 0-90 or 270-360,
    ''' otherwise left by the text width plus offset. Without text it returns an empty geometry and
    ''' resets TextPath, which empties the text hit area.
    ''' </summary>
    Private Function getBoundingPath() As Media.PathGeometry

        'get the angle of the textboxes
        Dim tColor As Media.Brush = Brushes.Black
        'calcs
        Dim tText As Media.FormattedText
        ' Needs at least two points; unlike Update, there is no fallback to an earlier segment
        ' when the last one has zero length.
        Dim TextAngle As Double = getAngle(Points(Points.Count - 2), Points(Points.Count - 1)) ' use the last 2 points to calculate the angle
        Dim offset As Double = TextSize / 4 'offset for the horizantal offset of the text
        Dim boxSize As Point 'x is halve the width of the text, y is half the height of the text
        Dim topLeft As Point
        Dim topRight As Point
        Dim bottomLeft As Point
        Dim bottomRight As Point

        'create a pathgeometry for all the squares which is used to detect clicks
        Dim bPath As New Media.PathGeometry
        Dim bFigure As New Media.PathFigure
        Dim bFigureCollection As New Media.PathFigureCollection
        Dim bLine As New Media.PolyLineSegment
        Dim bPointCollection As New Media.PointCollection

        'create a formatted text
        If Text <> "" And TextSize > 0 Then
            tText = _
                New Media.FormattedText(Text, Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, getTypeFaceFromFont(Font, Bold, Italic), TextSize, tColor)
            'set the unrotated corner points of the square
            Dim bWidth As Double = tText.Width / 2 'get half the width of the text
            Dim bHeight As Double = tText.Height / 2  'get half the height of the text

            'bound is at text insert point
            boxSize.X = bWidth
            ' Vertical centre of the box relative to the anchor. Bottom puts the box above it
            ' (0..h), Middle centres it (-h/2..h/2) and Top puts it below (-h..0); for example,
            ' text height 4 with Bottom gives corners at y 0 and 4 before the shift.
            Select Case TextAlignment
                Case CsLeaderAlignment.Bottom
                    boxSize.Y = bHeight
                Case CsLeaderAlignment.Middle
                    boxSize.Y = 0
                Case CsLeaderAlignment.Top
                    boxSize.Y = -bHeight
            End Select

            ' Because boxSize.X equals half the width, the corners span x from 0 to the full text
            ' width.
            topLeft.X = boxSize.X - bWidth
            topLeft.Y = boxSize.Y + bHeight
            topRight.X = boxSize.X + bWidth
            topRight.Y = boxSize.Y + bHeight
            bottomLeft.X = boxSize.X - bWidth
            bottomLeft.Y = boxSize.Y - bHeight
            bottomRight.X = boxSize.X + bWidth
            bottomRight.Y = boxSize.Y - bHeight

            'calculate the matrix transform for each corner point of the text
            Dim matrixGroup As New TransformGroup()
            Dim transTextScaleCenter As New TranslateTransform(TextPoint.X, TextPoint.Y)

            'give the offset depending on the text angle
            If ((TextAngle >= 0 And TextAngle <= 90) Or (TextAngle >= 270 And TextAngle < 360)) Then
                ' Example: anchor x = 10, TextSize 4 (offset 1), text width 20. Angle 45 gives a
                ' box from x 11 to 31; angle 180 takes the Else branch and gives 10 - 20 - 1 = -11
                ' up to 9.
                transTextScaleCenter.X = transTextScaleCenter.X + offset
            Else
                transTextScaleCenter.X = transTextScaleCenter.X - (tText.Width) - offset
            End If


            matrixGroup.Children.Add(transTextScaleCenter)

            'use the previous matrix to calculate the coordinates of the corner points of the text
            topLeft = matrixGroup.Transform(topLeft)
            topRight = matrixGroup.Transform(topRight)
            bottomLeft = matrixGroup.Transform(bottomLeft)
            bottomRight = matrixGroup.Transform(bottomRight)

            ' Closed figure topLeft, topRight, bottomRight, bottomLeft, giving a rectangle whose
            ' Bounds the caller reads.
            bFigure.StartPoint = topLeft
            bPointCollection.Add(topRight)
            bPointCollection.Add(bottomRight)
            bPointCollection.Add(bottomLeft)
            bLine.Points = bPointCollection
            bFigure.Segments.Add(bLine)
            bFigure.IsClosed = True
            bFigureCollection.Add(bFigure)
            bPath.Figures = bFigureCollection
        Else 'in case text is not available
            ' Resetting TextPath here makes SelectHitTest's text check see empty bounds once the
            ' text has been cleared.
            TextPath = New Media.PathGeometry
            TextPath.Clear()
        End If

        Return bPath

    End Function

    ''' <summary>
    ''' Returns the index of a vertex within selDistance of hitPoint, with the distance multiplied
    ''' by Document.Scale before comparing. The loop does not stop at the first match, so when grips
    ''' overlap the highest index wins; it returns -1 when none is close. Example: at scale 2 with
    ''' selDistance 6, a vertex 2.5 units away counts (5 &lt; 6) and one 3 units away does not.
    ''' </summary>
    Public Overloads Overrides Function GripHitTest(ByVal hitPoint As Point) As Integer

        Dim tDis As Double
        Dim GripHit As Integer = -1
        For n As Integer = 0 To Points.Count - 1
            tDis = modFormulas.getDistance(hitPoint, Points(n))
            If tDis * Document.Scale < modMain.selDistance Then GripHit = n
        Next

        Return GripHit

    End Function

    ''' <summary>
    ''' Moves one vertex and redraws with grips. If the leader's data object is a pipe, that pipe's
    ''' custom label point flag is switched off after the move. An index out of range, such as -1
    ''' from a missed grip, raises inside the Try and is ignored, leaving the leader unchanged.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As System.Windows.Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)

        Try
            Points(index) = toPoint
            Update(CsUpdateType.SelectionWithGrips)
            If DataObject IsNot Nothing Then
                If DataObject.ObjectType = CsDataObjectType.CsPipe Then
                    Dim p As CsPipe = DataObject
                    If p.UseCustomLabelPoint Then p.UseCustomLabelPoint = False
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the leader in the fixed field order that Load reads back, starting at the handle
    ''' after the type tag. The order is: identity and style, the vertex list, the cached
    ''' leaderPoints from the last Update, leader and text settings, fill, sheet, the data object
    ''' (or the literal string Nothing), the scale override and the attached plant handles. Any
    ''' change to this order needs a matching change in Load.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)

        bw.Write("CsLeader") 'to identify object type
        bw.Write(Handle) 'handle
        bw.Write(Layer) 'layer
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)
        ' Each point list is written as a count followed by X/Y doubles, so Load knows how many
        ' pairs follow.
        bw.Write(Points.Count)
        For n As Integer = 0 To Points.Count - 1
            bw.Write(Points(n).X)
            bw.Write(Points(n).Y)
        Next n
        bw.Write(leaderPoints.Count)
        For n As Integer = 0 To leaderPoints.Count - 1
            bw.Write(leaderPoints(n).X)
            bw.Write(leaderPoints(n).Y)
        Next
        bw.Write(CInt(LeaderType))
        bw.Write(ArrowSize)
        bw.Write(ExtendLeader)
        bw.Write(CInt(TextAlignment))
        bw.Write(Text)
        bw.Write(Font)
        bw.Write(TextSize)
        bw.Write(Bold)
        bw.Write(Italic)
        Fill.SaveFill(bw)
        bw.Write(SheetNumber)

        'save dataobject ref (rev.72 and later)
        If DataObject IsNot Nothing Then
            DataObject.Save(bw)
        Else
            bw.Write("Nothing")
        End If

        bw.Write(overrideScale)
        bw.Write(overridedScale)

        'save attachedplanthandles
        bw.Write(AttachedPlantHandles.Count)
        For Each plantHandle As String In AttachedPlantHandles
            bw.Write(plantHandle)
        Next

    End Sub

    ''' <summary>
    ''' Reads the fields in Save's order, starting at the handle. Later fields are read only when
    ''' the stored revision is high enough: leaderPoints above 72, sheet number above 9, the
    ''' data-object string above 1, scale override above 39 and plant handles above 55; otherwise
    ''' those keep their current values. Points are appended to the existing collection, so a leader
    ''' that already has points would end up holding both sets.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)

        Handle = br.ReadString
        Layer = br.ReadString
        ' Colour components are read as single bytes, mirroring the byte-sized R, G and B values
        ' Save writes.
        Color.Inherited = br.ReadBoolean
        Color.Color.R = br.ReadByte
        Color.Color.G = br.ReadByte
        Color.Color.B = br.ReadByte
        LineThickness.Inherited = br.ReadBoolean
        LineThickness.Thickness = br.ReadDouble
        Dim Points_ As Integer = br.ReadInt32
        For n As Integer = 1 To Points_
            Points.Add(New Point(br.ReadDouble, br.ReadDouble))
        Next
        If rev > 72 Then
            Points_ = br.ReadInt32
            For n As Integer = 1 To Points_
                leaderPoints.Add(New Point(br.ReadDouble, br.ReadDouble))
            Next
        End If
        LeaderType = CType(br.ReadInt32, CsLeaderType)
        ArrowSize = br.ReadDouble
        ExtendLeader = br.ReadBoolean
        TextAlignment = CType(br.ReadInt32, CsLeaderAlignment)
        Text = br.ReadString
        Font = br.ReadString
        TextSize = br.ReadDouble
        Bold = br.ReadBoolean
        Italic = br.ReadBoolean
        Fill.LoadFill(br, rev)
        If rev > 9 Then SheetNumber = br.ReadInt32

        Dim dataObjString As String

        If rev > 1 Then
            dataObjString = br.ReadString
        End If

        If rev > 39 Then
            overrideScale = br.ReadBoolean
            overridedScale = br.ReadDouble
        End If

        'load attachedplanthandles
        If rev > 55 Then
            Dim count As Integer = br.ReadInt32
            For n As Integer = 1 To count
                Dim plantHandle As String = br.ReadString
                Try
                    ' A repeated handle makes Collection.Add throw on the duplicate key; the
                    ' exception is swallowed, so the duplicate is dropped and loading continues
                    ' with the next handle.
                    AttachedPlantHandles.Add(plantHandle, plantHandle)
                Catch ex As Exception
                End Try
            Next
        End If

    End Sub

    ''' <summary>
    ''' Creates a new leader under ParentContainer, whose constructor attaches its visuals and gives
    ''' it a new handle, then copies style, points and text settings. Points are copied as new Point
    ''' values into the clone's own collection. AttachedPlantHandles, the data object, the scale
    ''' override and the cached leaderPoints are not copied, and nothing is drawn until the caller
    ''' runs Update.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity

        Dim e As New CsLeader(ParentContainer)

        e.SheetNumber = SheetNumber
        e.Layer = Layer
        e.Color = Color.Clone
        e.LineStyle = LineStyle
        e.LineThickness = LineThickness.Clone
        For n As Integer = 0 To Points.Count - 1
            e.Points.Add(New Point(Points(n).X, Points(n).Y))
        Next
        e.LeaderType = LeaderType
        e.ArrowSize = ArrowSize
        e.ExtendLeader = ExtendLeader
        e.TextAlignment = TextAlignment
        e.Text = Text
        e.Font = Font
        e.TextSize = TextSize
        e.Bold = Bold
        e.Italic = Italic
        e.Fill = Fill.Clone
        Return e

    End Function

    ''' <summary>
    ''' Shifts every vertex by Delta. The cached leaderPoints, text origin and arrow points are not
    ''' touched, so Save and Export keep the previous position until Update runs again.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As Point)

        Dim matrix As TranslateTransform = New TranslateTransform(Delta.X, Delta.Y)
        For n As Integer = 0 To Points.Count - 1
            Points(n) = matrix.Transform(Points(n))
        Next

    End Sub

    ''' <summary>
    ''' Rotates the vertices about BasePoint by Angle in degrees. Text is always drawn horizontally,
    ''' so only its anchor and the side it sits on can change.
    ''' </summary>
    Public Overrides Sub RotateEntity(ByVal BasePoint As Point, ByVal Angle As Double)

        Dim matrix As RotateTransform = New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        For n As Integer = 0 To Points.Count - 1
            Points(n) = matrix.Transform(Points(n))
        Next

    End Sub

    ''' <summary>
    ''' Uniform scale about BasePoint. Arrow size and text size scale with it, and so does the line
    ''' thickness when set explicitly; an inherited thickness follows the layer and is left alone. A
    ''' negative factor makes ArrowSize and the text size negative, and a text size of zero or less
    ''' hides the text in Update.
    ''' </summary>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Point, ByVal ScaleFactor As Double)

        Dim matrix As ScaleTransform = New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        For n As Integer = 0 To Points.Count - 1
            Points(n) = matrix.Transform(Points(n))
        Next

        ArrowSize = ArrowSize * ScaleFactor

        If Not LineThickness.Inherited Then LineThickness.Thickness = LineThickness.Thickness * ScaleFactor
        ' Writing pSize directly has the same effect as setting TextSize.
        pSize = pSize * ScaleFactor

    End Sub

    ''' <summary>
    ''' Non-uniform scale. Vertices take both factors, while arrow size, explicit thickness and text
    ''' size each use the larger absolute factor because they are single lengths. Example: X = 2, Y
    ''' = -3 scales them by 3; equal absolute values take the Y branch, which gives the same result.
    ''' </summary>
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)

        Dim matrix As ScaleTransform = New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        For n As Integer = 0 To Points.Count - 1
            Points(n) = matrix.Transform(Points(n))
        Next

        If Abs(ScaleFactorX) > Abs(ScaleFactorY) Then
            ArrowSize = ArrowSize * Abs(ScaleFactorX)
        Else
            ArrowSize = ArrowSize * Abs(ScaleFactorY)
        End If

        If Not LineThickness.Inherited Then
            If Abs(ScaleFactorX) > Abs(ScaleFactorY) Then
                LineThickness.Thickness = LineThickness.Thickness * Abs(ScaleFactorX)
            Else
                LineThickness.Thickness = LineThickness.Thickness * Abs(ScaleFactorY)
            End If
        End If

        If Abs(ScaleFactorX) > Abs(ScaleFactorY) Then
            pSize = pSize * Abs(ScaleFactorX)
        Else
            pSize = pSize * Abs(ScaleFactorY)
        End If

    End Sub

    ''' <summary>
    ''' Leaves this leader unchanged and returns a mirrored copy, cloned under newParent or, when
    ''' none is given, under the same parent. Each copied vertex is reflected across the line
    ''' through MirrorPoint1 and MirrorPoint2; the label itself is not mirrored because it is always
    ''' laid out horizontally from the anchor. The copy is added to Entities only when this leader's
    ''' parent is a document, and it is redrawn before being returned.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Point, ByVal MirrorPoint2 As Point, Optional ByVal newParent As Object = Nothing) As CsEntity

        Dim t = If(newParent Is Nothing, CType(Clone(Parent), CsLeader), CType(Clone(newParent), CsLeader))
        For n As Integer = 0 To Points.Count - 1
            t.Points(n) = mirrorPoint(t.Points(n), MirrorPoint1, MirrorPoint2)
        Next

        'add to entities collection
        If ParentType = CsParentType.Document Then
            addEntityToEntitiesCollection(t, Document.Entities)
        End If

        'update
        t.Update(CsUpdateType.Redraw)

        'return
        Return t

    End Function

    ''' <summary>
    ''' Rewrites the label from the plant entities in AttachedPlantHandles. Attachments that no
    ''' longer resolve, or that are not symbol references or polylines carrying a plant data object,
    ''' are skipped. Plants are grouped by plant key plus size key, and each group's total builds up
    ''' in the QlQuantity of the first plant stored under that key. With no groups the leader
    ''' deletes itself; with one group it shows that total, or deletes itself when the total is not
    ''' positive; with several groups it shows the largest one.
    ''' </summary>
    Public Sub UpdateQuantityLabel(ByVal isSelectionDelete As Boolean)

        'this object is a "leader" type of quantity label
        If AttachedPlantHandles.Count = 0 Then Exit Sub

        'loop thru attachments to get quantities for each unique key/size combination
        Dim e As CsEntity
        Dim p As CsPlant
        Dim p2 As CsPlant
        Dim quantities As New Collection
        Dim key As String

        ' Example: attachments of plant A small with Quantity 2, A small with 3 and B large with 4
        ' give two groups, A-small 5 and B-large 4. The label then shows 5 followed by A's name
        ' and the small size name.
        For Each key In AttachedPlantHandles
            Try
                e = Document.Entities(key)
            Catch ex As Exception
                e = Nothing
            End Try

            If e IsNot Nothing Then

                If e.EntityType = "CsSymbolReference" Or e.EntityType = "CsPolyline" Then

                    If e.DataObject IsNot Nothing Then

                        If e.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                            p = e.DataObject
                            ' QlQuantity is reset from Quantity on every call, so totals do not
                            ' pile up across repeated updates.
                            p.QlQuantity = p.Quantity

                            Try
                                ' Collection.Add throws on an existing key; the Catch uses that to
                                ' add this plant's quantity onto the first plant already stored
                                ' under the same key.
                                quantities.Add(p, p.Key & "-" & p.CurrentPlantSize.Key)
                            Catch ex As Exception
                                Try
                                    quantities(p.Key & "-" & p.CurrentPlantSize.Key).QlQuantity += p.QlQuantity
                                Catch ex2 As Exception
                                    MsgBox(ex.Message)
                                End Try
                            End Try

                        End If

                    End If

                End If

            End If

        Next

        'update the quantity label
        If quantities.Count = 0 Then

            ' During a selection delete, the leader is registered with the selection's UndoDelete
            ' before Delete runs.
            If isSelectionDelete Then Document.Selection.UndoDelete.AddEntity(Me)
            Delete(0)

        ElseIf quantities.Count = 1 Then

            p = quantities(1)
            ' Text is the quantity, the name and the size name separated by spaces, with the kind
            ' of name chosen by the application's quantity-label setting. A setting outside the
            ' three listed cases leaves the text as it was.
            If p.QlQuantity > 0 Then

                'text
                Select Case csApp.Settings.QuantityLabelNameType
                    Case CsQuantityLabelNameType.Common
                        Text = p.QlQuantity & " " & p.CommonName & " " & p.CurrentPlantSize.Name
                    Case CsQuantityLabelNameType.Botanical
                        Text = p.QlQuantity & " " & p.BotanicalName & " " & p.CurrentPlantSize.Name
                    Case CsQuantityLabelNameType.Abbreviation
                        Text = p.QlQuantity & " " & p.Abbreviation & " " & p.CurrentPlantSize.Name
                End Select
                Update(CsUpdateType.Redraw)

            Else
                If isSelectionDelete Then Document.Selection.UndoDelete.AddEntity(Me)
                Delete(0)
            End If

        Else

            'get the size of the biggest quantity
            For Each p In quantities
                ' Picks the plant with the largest total. The comparison is strict, so on a tie
                ' the group stored first stays.
                If p2 Is Nothing Then
                    p2 = p
                Else
                    If p.QlQuantity > p2.QlQuantity Then p2 = p
                End If
            Next

            'text
            Select Case csApp.Settings.QuantityLabelNameType
                Case CsQuantityLabelNameType.Common
                    Text = p2.QlQuantity & " " & p2.CommonName & " " & p2.CurrentPlantSize.Name
                Case CsQuantityLabelNameType.Botanical
                    Text = p2.QlQuantity & " " & p2.BotanicalName & " " & p2.CurrentPlantSize.Name
                Case CsQuantityLabelNameType.Abbreviation
                    Text = p2.QlQuantity & " " & p2.Abbreviation & " " & p2.CurrentPlantSize.Name
            End Select
            Update(CsUpdateType.Redraw)

        End If

    End Sub

    ''' <summary>
    ''' Detaches every attached plant whose plant key and size key both match plantToRemove. It
    ''' removes this leader's handle from that plant's AttachedLeaderHandles and the plant's handle
    ''' from AttachedPlantHandles. The loop runs from the last index down because removing from a
    ''' Collection shifts later items forward, and counting up would skip the item after each
    ''' removal. Handles that no longer resolve raise inside the outer Try and are passed over.
    ''' </summary>
    Private Sub removePlantAttachments(ByVal plantToRemove As CsPlant)

        Dim e As CsEntity
        Dim p As CsPlant
        Dim plantHandle As String
        'removing plant attachments
        For n As Integer = AttachedPlantHandles.Count To 1 Step -1

            plantHandle = AttachedPlantHandles(n)
            Try
                e = Document.Entities(plantHandle)
                If e.DataObject IsNot Nothing Then
                    If e.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                        p = e.DataObject
                        If p.Key = plantToRemove.Key And p.CurrentPlantSize.Key = plantToRemove.CurrentPlantSize.Key Then

                            'first remove attachedleaderhandles
                            Try
                                p.AttachedLeaderHandles.Remove(Handle)
                            Catch ex As Exception
                            End Try

                            'then remove
                            Try
                                AttachedPlantHandles.Remove(e.Handle)
                            Catch ex As Exception
                            End Try

                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

        Next

    End Sub

#Region " Update "

    ''' <summary>
    ''' Redraws the leader and refreshes the cached state used by Save, Export and hit testing. When
    ''' unselected, lines go to MainVisual and text to mdv; when selected, lines go to
    ''' SelectionVisual and text to sdv; the other pair is emptied first. Nothing is drawn when the
    ''' leader is off the active sheet (and not on a master sheet it shows), when its layer is
    ''' hidden, or when it has fewer than two points. Leaders in symbols draw regardless, and those
    ''' in symbol references use the reference's sheet and layer. Every path closes both contexts,
    ''' and a context closed with nothing drawn clears what its visual showed before.
    ''' </summary>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)

        Dim pen As Media.Pen
        Dim brush As Media.Brush
        Dim MainContext As Media.DrawingContext
        Dim SelContext As Media.DrawingContext
        Dim GripContext As Media.DrawingContext
        Dim tText As Media.FormattedText
        Dim tBrush As Media.Brush
        Dim tPathFigure As New Media.PathFigure 'path of the main object (without the arrow)
        Dim tPathFigureCollection As New Media.PathFigureCollection 'pathfig. collectionb
        Dim tPathLine As New Media.PolyLineSegment 'line which is added to the pathcollection
        Dim tPointCollection As New Media.PointCollection 'temp pointcollection
        Dim tCount As Integer
        Dim tOffset As Double = TextSize / 4 'offset for the horizantal offset of the text

        Dim arrowTextPathGeometry As Media.Geometry
        Dim arrowPath As Media.PathGeometry
        Dim recalTextHeight As Double
        Dim recalTextWidth As Double
        Dim arrowPointOffsets As Point

        'widen them as required
        Dim widenFactor As Double = modCAD.GetTextScaleFactor(Font, Bold, Italic)

        'set the drawingcontext
        If Not Selected Then
            ' SelContext first opens and closes sdv to blank it, then is reused for the text
            ' visual, while MainContext gets the line visual; the Else branch swaps the roles.
            ClearSelectionVisual()
            SelContext = sdv.RenderOpen
            SelContext.Close()
            MainContext = MainVisual.RenderOpen
            SelContext = mdv.RenderOpen
        Else
            ClearDrawingVisual()
            SelContext = mdv.RenderOpen
            SelContext.Close()
            MainContext = SelectionVisual.RenderOpen
            SelContext = sdv.RenderOpen
        End If

        'check layer visibility
        If ParentType = CsParentType.Document Then
            ' Visible when on the active sheet, or on a master sheet while the active sheet shows
            ' its master, and the layer is visible.
            If Not (SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) Or Not Document.Layers(Layer).Visible Then
                MainContext.Close()
                SelContext.Close()
                Exit Sub
            End If
        ElseIf ParentType = CsParentType.IsNothing Then
            'invalid container
            MainContext.Close()
            SelContext.Close()
            Exit Sub
        ElseIf ParentType = CsParentType.Symbol Then
            'symbols are drawn regardless of sheet and layer
        Else

            'the symbolreference may be filtered out by the user
            If Not (Parent.SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(Parent.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) Or Not Document.Layers.Item(Parent.Layer).Visible Then
                MainContext.Close()
                SelContext.Close()
                Exit Sub
            End If

        End If


        'get brush and pen
        If Points.Count > 1 Then

            ' Brush and pen come from the shared entity colour rules; tBrush, the pen's brush,
            ' colours the text and the filled arrow so they match the line.
            setEntityBrushAndPen(Me, brush, pen, UpdateType)

            tBrush = pen.Brush

            'draw the text
            If Text <> "" And TextSize > 0 Then

                ' Text is measured and drawn at TextSize times the font's widen factor from
                ' GetTextScaleFactor, whereas getBoundingPath uses plain TextSize.
                Dim trg As New TransformGroup()

                'create a formatted text
                tText = _
                    New Media.FormattedText(Text, Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, getTypeFaceFromFont(Font, Bold, Italic), TextSize * widenFactor, tBrush)

                'create path geometry as reference to calculate scales since the textsize & location will change
                arrowTextPathGeometry = tText.BuildGeometry(New Point(0, 0))
                ' Glyph geometry built at (0,0) gives the actual ink extents. Its Bounds.X and
                ' Bounds.Y may be non-zero, so they are subtracted below to line the ink up with
                ' the anchor.
                recalTextWidth = arrowTextPathGeometry.Bounds.Width / 2 'get half the width of the text
                recalTextHeight = arrowTextPathGeometry.Bounds.Height / 2  'get half the height of the text

                'new point
                tPoint = TextPoint
                ' Y is negated because the text is drawn inside the vertically mirrored mdv/sdv.
                tPoint.Y = tPoint.Y * -1

                'get the angle of the textboxes
                Dim angle As Double = 0
                ' A last segment shorter than 0.005 rounds to 0 at two decimals and gives no
                ' usable angle. In that case the segment before it is used when there are at least
                ' four points; otherwise the angle stays 0 and the text goes right of the anchor.
                If Round(getDistance(Points(Points.Count - 2), Points(Points.Count - 1)), 2) = 0 Then 'in case angle cant be calculated use the previous two points to caluclate the angle
                    If Points.Count > 3 Then
                        angle = getAngle(Points(Points.Count - 3), Points(Points.Count - 2))
                    End If
                Else
                    angle = getAngle(Points(Points.Count - 2), Points(Points.Count - 1))
                End If

                'Add the corner points
                If ((angle >= 0 And angle <= 90) Or (angle >= 270 And angle < 360)) Then
                    ' Example: anchor x = 10, TextSize 4 (tOffset 1), glyph bounds X 0.5 and width
                    ' 20. Angle 30 gives tPoint.X = 10 - 0.5 + 1 = 10.5, so the ink starts at 11
                    ' and the extension point is at 31, the right end of the text. Angle 200 gives
                    ' tPoint.X = 10 - 0.5 - 20 - 1 = -11.5, the ink spans -11 to 9, and the
                    ' extension point is -11.5.
                    tPoint.X = tPoint.X - arrowTextPathGeometry.Bounds.X + tOffset
                    arrowPointOffsets.X = tPoint.X + arrowTextPathGeometry.Bounds.X + arrowTextPathGeometry.Bounds.Width
                    isLeftAligned = True
                Else
                    tPoint.X = tPoint.X - arrowTextPathGeometry.Bounds.X - arrowTextPathGeometry.Bounds.Width - tOffset
                    arrowPointOffsets.X = tPoint.X
                    isLeftAligned = False
                End If

                'bound is at text insert point
                arrowPointOffsets.Y = TextPoint.Y

                Select Case TextAlignment
                    ' Offsets are in mirrored space. After the flip, Bottom puts the ink just
                    ' above the anchor with a gap of one pen thickness, Top puts it just below
                    ' with the same gap, and Middle centres the line box on it. Example: anchor y
                    ' 5, ink height 3, pen 0.2, Bottom: the ink spans y 5.2 to 8.2 in the drawing.
                    Case CsLeaderAlignment.Bottom
                        tPoint.Y = tPoint.Y - (arrowTextPathGeometry.Bounds.Y) - arrowTextPathGeometry.Bounds.Height - pen.Thickness
                    Case CsLeaderAlignment.Middle
                        tPoint.Y = tPoint.Y - (tText.Height / 2)
                    Case CsLeaderAlignment.Top
                        tPoint.Y = tPoint.Y - (arrowTextPathGeometry.Bounds.Y) + pen.Thickness
                End Select

                'set the transformation
                Dim ttlt As New TranslateTransform(tPoint.X, tPoint.Y)
                ' The rotation is 0, so the label stays horizontal whatever the leader's
                ' direction; the translation is applied after it.
                Dim trt As New RotateTransform(0)
                trg.Children.Add(trt)
                trg.Children.Add(ttlt)

                'build the pathgeometry for the text and draw them on screen 
                TextPath = New PathGeometry
                TextPath.AddGeometry(arrowTextPathGeometry)
                TextPath.Transform = trg
                ' Text is filled with the pen's brush and no outline, into whichever text visual
                ' was opened above.
                SelContext.DrawGeometry(tBrush, Nothing, TextPath)

            End If

            'reset
            leaderPoints.Clear()
            ' leaderPoints is rebuilt from scratch on each draw of two or more points, so it
            ' matches the polyline about to be stroked.
            tPathFigure.StartPoint = Points(0)
            leaderPoints.Add(Points(0))

            'check if the first point is a multiple point, if not use the first line of the polyline to determine angle.
            'points > than 3 -> the angle is calculated on basis of the first two points
            'points = 2 -> if the first and second points are identical, the app will assume that the angle is determined by the 3rd point
            tPointCollection.Clear() 'reset

            For tCount = 1 To Points.Count - 1
                tPointCollection.Add(Points(tCount))
                leaderPoints.Add(Points.Item(tCount))
            Next

            ' The extra vertex sits at the anchor's height at the far end of the text, so the
            ' leader runs horizontally under the label with Bottom or over it with Top; with
            ' Middle that line would run through the text, and no vertex is added.
            If ExtendLeader And TextAlignment <> CsLeaderAlignment.Middle And Text <> "" Then
                tPointCollection.Add(arrowPointOffsets)
                leaderPoints.Add(arrowPointOffsets)
            End If

            tPathLine.Points = tPointCollection
            tPathFigure.Segments.Add(tPathLine)
            tPathFigureCollection.Add(tPathFigure)
            ' Path is the base-class geometry that SelectHitTest strokes, so it holds only the
            ' leader line, not the arrow or the text.
            Path.Figures = tPathFigureCollection

            MainContext.DrawGeometry(brush, pen, Path)

            ' =============================================
            ' get the arrowpoints
            ' =============================================
            If LeaderType <> CsLeaderType.NoArrow Then

                ' Arrow head points: a base point ArrowSize back from the tip along the first
                ' segment, and two wings a third of ArrowSize either side of it at right angles.
                ' Example: ArrowSize 3 puts the base 3 units from the tip and the wings 1 unit
                ' each side, making a head 2 units wide. The wings are cached for Export and keep
                ' earlier values when the type is NoArrow.
                Dim p As Point 'intersection of the leader lines and the leader arrow
                Dim arrowAngle As Double
                arrowPath = New PathGeometry
                arrowAngle = getAngle(Points(0), Points(1))
                p = modFormulas.getPointPolar(Points(0), ArrowSize, arrowAngle)
                Me.arrowPoint1 = getPointPolar(p, ArrowSize / 3, arrowAngle + 90)
                Me.arrowPoint2 = getPointPolar(p, ArrowSize / 3, arrowAngle - 90)

            End If

            ' =============================================
            ' data for the arrow
            ' =============================================
            tPathFigure = New Media.PathFigure
            tPathFigureCollection = New Media.PathFigureCollection
            tPathLine = New Media.PolyLineSegment
            tPointCollection = New Media.PointCollection

            Select Case LeaderType
                Case CsLeaderType.NoArrow


                Case CsLeaderType.Arrow, CsLeaderType.FilledArrow

                    ' The open head is wing, tip, wing; FilledArrow closes the same three points
                    ' into a triangle and fills it with the line colour.
                    tPathFigure.StartPoint = Me.arrowPoint1
                    tPointCollection.Add(Points(0))
                    tPointCollection.Add(Me.arrowPoint2)

                    tPathLine.Points = tPointCollection
                    tPathFigure.Segments.Add(tPathLine)
                    Select Case LeaderType
                        Case CsLeaderType.Arrow
                            tPathFigure.IsClosed = False
                        Case CsLeaderType.FilledArrow
                            tPathFigure.IsClosed = True
                    End Select
                    tPathFigureCollection.Add(tPathFigure)
                    arrowPath.Figures = tPathFigureCollection
                    Select Case LeaderType
                        Case CsLeaderType.Arrow
                            MainContext.DrawGeometry(Nothing, pen, arrowPath)
                        Case CsLeaderType.FilledArrow
                            MainContext.DrawGeometry(tBrush, pen, arrowPath)
                    End Select

            End Select

            ' =============================================
            ' Draw/Update Grips
            ' =============================================
            GripContext = GripVisual.RenderOpen

            ' Grips are drawn only for leaders placed directly in a document, on a full redraw of
            ' a selected leader or on a grip-drag update. In every other case the grip visual is
            ' opened and closed empty, which clears earlier grips.
            If (UpdateType = CsUpdateType.Redraw And Selected) Or UpdateType = CsUpdateType.SelectionWithGrips Then

                If ParentType = CsParentType.Document Then

                    Dim rCircle As System.Windows.Rect = New System.Windows.Rect
                    ' Dividing gripSize by Document.Scale keeps grips the same size on screen; for
                    ' example, gripSize 4 at scale 2 gives squares 4 units wide centred on each
                    ' vertex.
                    Dim tGrip As Double = modMain.gripSize / Document.Scale

                    'draw the grips
                    For tCount = 0 To Points.Count - 1
                        Try
                            rCircle.X = Points(tCount).X - tGrip
                            rCircle.Y = Points(tCount).Y - tGrip
                            rCircle.Width = tGrip * 2
                            rCircle.Height = tGrip * 2
                            GripContext.DrawRectangle(modMain.selGripFillColor, New Media.Pen(modMain.selGripStrokeColor, modMain.selGripStrokeThickness / Document.Scale), rCircle)
                        Catch ex As Exception
                        End Try
                    Next


                End If

            End If

            GripContext.Close()

        End If

        ' Both contexts are closed on the normal path; the text context closes even when no text
        ' was drawn, which clears earlier text.
        MainContext.Close()
        SelContext.Close()

    End Sub

    ''' <summary>
    ''' Draws the leader along the same lines as Update but with simpler text placement. Text is
    ''' drawn with DrawText at TextSize, without a widen factor, and positioned from FormattedText's
    ''' width and height. Visibility checks only the active sheet and the layer, with symbols tested
    ''' against their parent's sheet as well. It does not rebuild leaderPoints, TextPath or the
    ''' cached arrow points, so Export and SelectHitTest's text check do not see its output.
    ''' </summary>
    Public Sub Update_OLD(ByVal UpdateType As CsUpdateType)

        Dim pen As Media.Pen
        Dim brush As Media.Brush
        Dim MainContext As Media.DrawingContext
        Dim SelContext As Media.DrawingContext
        Dim GripContext As Media.DrawingContext
        Dim tText As Media.FormattedText
        Dim tX As Point
        Dim tY As Point
        Dim tAngle As Double
        Dim tBrush As Media.Brush
        Dim tPathFigure As New Media.PathFigure 'path of the main object (without the arrow)
        Dim tPathFigureCollection As New Media.PathFigureCollection 'pathfig. collection
        Dim tPathLine As New Media.PolyLineSegment 'line which is added to the pathcollection
        Dim tPointCollection As New Media.PointCollection 'temp pointcollection
        Dim tCount As Integer
        Dim tOffset As Double = TextSize / 4 'offset for the horizantal offset of the text
        Dim PathT As Media.PathGeometry
        Dim textHalfWidth As Double
        Dim textHalfHeight As Double
        Dim tZ As Point
        Dim tZ2 As Point

        'set the drawingcontext
        If Not Selected Then
            ClearSelectionVisual()
            SelContext = sdv.RenderOpen
            SelContext.Close()
            MainContext = MainVisual.RenderOpen
            SelContext = mdv.RenderOpen
        Else
            ClearDrawingVisual()
            SelContext = mdv.RenderOpen
            SelContext.Close()
            MainContext = SelectionVisual.RenderOpen
            SelContext = sdv.RenderOpen
        End If

        'check layer visibility
        If ParentType = CsParentType.Document Then
            If SheetNumber <> Document.ActiveSheetNumber Or Not Document.Layers(Layer).Visible Then
                MainContext.Close()
                SelContext.Close()
                Exit Sub
            End If
        ElseIf ParentType = CsParentType.IsNothing Then
            'invalid container
            MainContext.Close()
            SelContext.Close()
            Exit Sub
        Else
            If Parent.SheetNumber <> Document.ActiveSheetNumber Or Not Document.Layers.Item(Parent.Layer).Visible Then
                MainContext.Close()
                SelContext.Close()
                Exit Sub
            End If
        End If

        'get brush and pen
        If Points.Count > 1 Then

            setEntityBrushAndPen(Me, brush, pen, UpdateType)

            tBrush = pen.Brush

            'draw the text
            If Text <> "" Then

                'create a formatted text
                tText = New Media.FormattedText(Text, Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, getTypeFaceFromFont(Font, Bold, Italic), TextSize, tBrush)
                textHalfWidth = tText.Width / 2 'get half the width of the text
                textHalfHeight = tText.Height / 2  'get half the height of the text
                tZ = Points(Points.Count - 1)
                ' Same Y negation as in Update, because the text goes into the mirrored visual.
                tZ.Y = tZ.Y * -1

                'get the angle of the textboxes
                If Round(getDistance(Points(Points.Count - 2), Points(Points.Count - 1)), 2) = 0 Then 'in case angle cant be calculated use the previous two points to caluclate the angle
                    If Points.Count > 3 Then
                        tAngle = getAngle(Points(Points.Count - 3), Points(Points.Count - 2))
                    End If
                Else
                    tAngle = getAngle(Points(Points.Count - 2), Points(Points.Count - 1))
                End If

                'Add the corner points
                If ((tAngle >= 0 And tAngle) <= 90 Or (tAngle >= 270 And tAngle < 360)) Then
                    tZ.X = tZ.X + tOffset
                    tZ2.X = tZ.X + tOffset + tText.Width
                Else
                    tZ.X = tZ.X - (tText.Width) - tOffset
                    tZ2.X = tZ.X - tOffset
                End If
                tZ2.Y = TextPoint.Y

                Select Case TextAlignment
                    Case CsLeaderAlignment.Bottom
                        ' With pen thickness t, Bottom places the text box from the anchor plus
                        ' t/2 upward once mirrored. Top hangs the box below the anchor with its
                        ' upper edge at the anchor plus t/2, and Middle centres the box on the
                        ' anchor.
                        tZ.Y = tZ.Y - (tText.Height) - pen.Thickness / 2
                    Case CsLeaderAlignment.Middle
                        tZ.Y = tZ.Y - textHalfHeight
                    Case CsLeaderAlignment.Top
                        tZ.Y = tZ.Y + -(pen.Thickness / 2)
                End Select
                ' DrawText treats tZ as the top-left of the layout box, which is why the offsets
                ' above subtract the full or half text height.
                SelContext.DrawText(tText, tZ)
            End If

            'reset
            tPathFigure.StartPoint = Points(0)

            'check if the first point is a multiple point, if not use the first line of the polyline to determine angle.
            'points > than 3 -> the angle is calculated on basis of the first two points
            'points = 2 -> if the first and second points are identical, the app will assume that the angle is determined by the 3rd point
            tPointCollection.Clear() 'reset

            For tCount = 1 To Points.Count - 1
                tPointCollection.Add(Points(tCount))
            Next

            ' tZ2 is the far end of the text at the anchor's height, playing the same role as
            ' Update's extension point.
            If ExtendLeader And TextAlignment <> CsLeaderAlignment.Middle And Text <> "" Then tPointCollection.Add(tZ2)

            tPathLine.Points = tPointCollection
            tPathFigure.Segments.Add(tPathLine)
            tPathFigureCollection.Add(tPathFigure)
            Path.Figures = tPathFigureCollection

            MainContext.DrawGeometry(brush, pen, Path)

            ' =============================================
            ' data for the arrow
            ' =============================================
            If LeaderType <> CsLeaderType.NoArrow Then
                Dim p As Point 'intersection of the leader lines and the leader arrow
                Dim arrowAngle As Double
                PathT = New Media.PathGeometry
                arrowAngle = getAngle(Points(0), Points(1))
                ' Same arrow-head construction as Update, kept in locals instead of the cached
                ' fields.
                p = modFormulas.getPointPolar(Points(0), ArrowSize, arrowAngle)
                tX = modFormulas.getPointPolar(p, ArrowSize / 3, arrowAngle + 90)
                tY = modFormulas.getPointPolar(p, ArrowSize / 3, arrowAngle - 90)
            End If
            tPathFigure = New Media.PathFigure
            tPathFigureCollection = New Media.PathFigureCollection
            tPathLine = New Media.PolyLineSegment
            tPointCollection = New Media.PointCollection

            Select Case LeaderType
                Case CsLeaderType.NoArrow


                Case CsLeaderType.Arrow, CsLeaderType.FilledArrow

                    tPathFigure.StartPoint = tX
                    tPointCollection.Add(Points(0))
                    tPointCollection.Add(tY)

                    tPathLine.Points = tPointCollection
                    tPathFigure.Segments.Add(tPathLine)
                    Select Case LeaderType
                        Case CsLeaderType.Arrow
                            tPathFigure.IsClosed = False
                        Case CsLeaderType.FilledArrow
                            tPathFigure.IsClosed = True
                    End Select
                    tPathFigureCollection.Add(tPathFigure)
                    PathT.Figures = tPathFigureCollection
                    Select Case LeaderType
                        Case CsLeaderType.Arrow
                            MainContext.DrawGeometry(Nothing, pen, PathT)
                        Case CsLeaderType.FilledArrow
                            MainContext.DrawGeometry(tBrush, pen, PathT)
                    End Select

            End Select

            ' =============================================
            ' Draw/Update Grips
            ' =============================================
            GripContext = GripVisual.RenderOpen

            If (UpdateType = CsUpdateType.Redraw And Selected) Or UpdateType = CsUpdateType.SelectionWithGrips Then
                If ParentType = CsParentType.Document Then
                    Dim rCircle As System.Windows.Rect = New System.Windows.Rect
                    Dim tGrip As Double = modMain.gripSize / Document.Scale
                    'draw the grips
                    For tCount = 0 To Points.Count - 1
                        Try
                            rCircle.X = Points(tCount).X - tGrip
                            rCircle.Y = Points(tCount).Y - tGrip
                            rCircle.Width = tGrip * 2
                            rCircle.Height = tGrip * 2
                            GripContext.DrawRectangle(modMain.selGripFillColor, New Media.Pen(modMain.selGripStrokeColor, modMain.selGripStrokeThickness / Document.Scale), rCircle)
                        Catch ex As Exception
                        End Try
                    Next


                End If
            End If

            GripContext.Close()

        End If

        MainContext.Close()
        SelContext.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Prints the leader on a GDI+ Graphics by repeating Update's layout with System.Drawing. It
    ''' draws the text as a filled glyph path, then the leader polyline with its optional horizontal
    ''' extension, then the arrow head. Visibility uses IsEntityVisible against this leader's or its
    ''' parent's sheet and layer, and nothing is printed with fewer than two points. The GDI+ paths,
    ''' pen, brush, matrix and font family created here are disposed after use.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

        Dim pen As Media.Pen
        Dim brush As Media.Brush
        Dim GDIpen As System.Drawing.Pen
        Dim GDIBrush As System.Drawing.Brush
        Dim tCount As Integer
        Dim widenFactor As Double = modCAD.GetTextScaleFactor(Font, Bold, Italic)
        Dim tAngle As Double
        Dim tOffset As Double = TextSize / 4 'offset for the horizantal offset of the text
        Dim tZ As Point

        'check layer visibility
        If ParentType = CsParentType.Document Then
            If Not modCAD.IsEntityVisible(SheetNumber, Layer, Document) Then Exit Sub
        ElseIf ParentType = CsParentType.IsNothing Then
            'invalid container
            Exit Sub
        Else
            If Not modCAD.IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) Then Exit Sub
        End If

        If Points.Count > 1 Then

            setEntityBrushAndPen(Me, brush, pen, CsUpdateType.Redraw)

            ' The WPF pen and brush are converted to GDI+ counterparts; the brush is taken from
            ' the pen so the text and filled arrow match the line colour.
            GDIpen = convPen(pen)
            GDIBrush = convBrush(pen.Brush, Me)

            If Text <> "" Then

                Dim textHalfWidth As Double
                Dim textHalfHeight As Double
                Dim gp As New System.Drawing.Drawing2D.GraphicsPath
                Dim ptF As New System.Drawing.PointF
                Dim matrix As New System.Drawing.Drawing2D.Matrix
                Dim textBounds As New System.Drawing.RectangleF()
                Dim gFontFamily As System.Drawing.FontFamily
                Dim textstyle As Integer 'store the textstyle using integers

                Try
                    ' A font name GDI+ cannot create throws here, and printing falls back to
                    ' Arial.
                    gFontFamily = New System.Drawing.FontFamily(Font)
                Catch ex As Exception
                    gFontFamily = New System.Drawing.FontFamily("Arial")
                End Try
                ' Style flags combine as bits, 1 for bold and 2 for italic, so bold italic passes
                ' 3, matching the System.Drawing.FontStyle values.
                If Bold = True Then textstyle += 1
                If Italic = True Then textstyle += 2

                ' The anchor's Y is negated so this code works in the same flipped space as the
                ' WPF text visual.
                ptF = convPoint(Points(Points.Count - 1))
                ptF.Y = -ptF.Y
                ' This first path only measures the ink bounds at the widened size; it is
                ' discarded and rebuilt later because GraphicsPath.Transform changes a path in
                ' place.
                gp.AddString(Text, gFontFamily, textstyle, CSng(TextSize) * widenFactor, New System.Drawing.PointF(0, 0), System.Drawing.StringFormat.GenericDefault)

                textBounds = gp.GetBounds
                textHalfWidth = textBounds.Width / 2
                textHalfHeight = textBounds.Height / 2

                'Angle
                If Round(getDistance(Points(Points.Count - 2), Points(Points.Count - 1)), 2) = 0 Then 'in case angle cant be calculated use the previous two points to caluclate the angle
                    If Points.Count > 3 Then
                        tAngle = getAngle(Points(Points.Count - 3), Points(Points.Count - 2))
                    End If
                Else
                    tAngle = getAngle(Points(Points.Count - 2), Points(Points.Count - 1))
                End If

                ' Same side rule and offsets as Update. tZ, the extension end, is the right end of
                ' the ink when the text goes right and its left end when it goes left.
                If ((tAngle >= 0 And tAngle <= 90) Or (tAngle >= 270 And tAngle < 360)) Then
                    ptF.X = ptF.X - textBounds.X + tOffset
                    tZ.X = ptF.X + textBounds.X + textBounds.Width
                Else
                    ptF.X = ptF.X - textBounds.X - textBounds.Width - tOffset
                    tZ.X = ptF.X + textBounds.X
                End If
                tZ.Y = TextPoint.Y

                Select Case TextAlignment
                    Case CsLeaderAlignment.Bottom
                        ' Same alignment rules as Update, using the GDI+ ink bounds in place of
                        ' the WPF glyph bounds.
                        ptF.Y = ptF.Y - textBounds.Height - textBounds.Y - pen.Thickness
                    Case CsLeaderAlignment.Middle
                        ptF.Y = ptF.Y - textHalfHeight - textBounds.Y
                    Case CsLeaderAlignment.Top
                        ptF.Y = ptF.Y - textBounds.Y + pen.Thickness
                End Select

                ' Matrix calls prepend by default, so each glyph point is first flipped by
                ' Scale(1, -1) and then moved by the translation, and negating ptF.Y again returns
                ' to drawing coordinates. Example: Bottom, anchor y 5, ink from y 0.4 to 3.4 in
                ' the path, pen 0.2. Then ptF.Y = -5 - 3 - 0.4 - 0.2 = -8.6; the flip maps the ink
                ' to -3.4..-0.4, and the shift of 8.6 puts it at 5.2..8.2, the same as on screen.
                matrix.Translate(ptF.X, -ptF.Y) 'translate negative from bottom
                matrix.Scale(1, -1)
                'change the path so the mirroring don't mirror the text
                gp.Dispose()
                gp = New System.Drawing.Drawing2D.GraphicsPath
                gp.AddString(Text, gFontFamily, textstyle, CSng(TextSize) * widenFactor, New System.Drawing.PointF(0, 0), System.Drawing.StringFormat.GenericDefault)
                gp.Transform(matrix)

                g.FillPath(GDIBrush, gp)
                gp.Dispose()
                matrix.Dispose()
                gFontFamily.Dispose()

            End If

            ' =============================================
            ' Draw/Update Path
            ' =============================================
            Dim gp2 As New System.Drawing.Drawing2D.GraphicsPath
            Dim pts As System.Drawing.PointF()

            ' One slot per vertex; ReDim Preserve below adds one more slot for the extension
            ' point.
            ReDim pts(Points.Count - 1)
            For tCount = 0 To Points.Count - 1
                pts(tCount) = convPoint(Points(tCount))
            Next

            If ExtendLeader And TextAlignment <> CsLeaderAlignment.Middle And Text <> "" Then
                ReDim Preserve pts(Points.Count)
                ' tZ holds a value here because the same Text <> "" condition made the text block
                ' above compute it.
                pts(pts.Count - 1) = convPoint(tZ)
            End If

            gp2.AddLines(pts)
            g.DrawPath(GDIpen, gp2)
            gp2.Dispose()

            ' =============================================
            ' data for the arrow
            ' =============================================
            Dim gp3 As New System.Drawing.Drawing2D.GraphicsPath
            Dim p1 As Point 'arrow mid-point
            Dim p2 As Point 'arrow left point
            Dim p3 As Point 'arrow right point
            If LeaderType <> CsLeaderType.NoArrow Then
                Dim arrowAngle As Double

                ' Same arrow-head construction as Update: p1 is the base point on the first
                ' segment, and p2 and p3 are the wings.
                arrowAngle = getAngle(Points(0), Points(1))
                p1 = modFormulas.getPointPolar(Points(0), ArrowSize, arrowAngle)
                p2 = modFormulas.getPointPolar(p1, ArrowSize / 3, arrowAngle + 90)
                p3 = modFormulas.getPointPolar(p1, ArrowSize / 3, arrowAngle - 90)
            End If

            Select Case LeaderType
                Case CsLeaderType.NoArrow


                Case CsLeaderType.Arrow

                    ' The open head is stroked as wing, tip, wing.
                    ReDim pts(2)
                    pts(0) = convPoint(p2)
                    pts(1) = convPoint(Points(0))
                    pts(2) = convPoint(p3)
                    gp3.AddLines(pts)
                    g.DrawPath(GDIpen, gp3)

                Case CsLeaderType.FilledArrow

                    ' The filled head is traced base, wing, tip, wing and back to base, then
                    ' filled and outlined so its edge matches the line thickness.
                    ReDim pts(4)
                    pts(0) = convPoint(p1)
                    pts(1) = convPoint(p2)
                    pts(2) = convPoint(Points(0))
                    pts(3) = convPoint(p3)
                    pts(4) = convPoint(p1)
                    gp3.AddLines(pts)
                    g.FillPath(GDIBrush, gp3)
                    g.DrawPath(GDIpen, gp3)

            End Select

            gp3.Dispose()
            GDIpen.Dispose()
            GDIBrush.Dispose()

        End If

    End Sub

#Region "DXF Import/Export"

    ''' <summary>
    ''' Fills this leader from a DXF leader entity: layer, colour, line style and weight, then each
    ''' vertex converted with convDxfPoint and appended to any existing points, followed by an
    ''' immediate redraw. acEnt must be a DxfLeader for the assignment at the top to succeed. Text
    ''' and arrow settings keep their current values.
    ''' </summary>
    Public Overloads Sub Import(ByRef doc As CsDocument, ByVal acEnt As DxfEntity)

        Dim tEnt As DxfLeader = acEnt

        Layer = acEnt.Layer.Name
        GetCsColorFromDxfEntity(Me, acEnt)
        LineStyle = convDxfLineStyle(acEnt.LineType)
        LineThickness = convDxfLineThickness(doc, acEnt.LineWeight)

        'vertices
        For Each p As Point3D In tEnt.Vertices
            Points.Add(convDxfPoint(p))
        Next

        'update
        Update(CsUpdateType.Redraw)

    End Sub

    ''' <summary>
    ''' Converts the leader into DXF entities in mdl: an MText for the label, a lightweight polyline
    ''' for the leader and, for arrow types, an open polyline or a solid hatch for the head. It uses
    ''' the fields cached by the last Update (leaderPoints, tPoint and the arrow points) rather than
    ''' recomputing them. It returns an empty collection when the leader has fewer than two points
    ''' or has not been drawn. Layers, line types and text styles are looked up in mdl by name.
    ''' </summary>
    Public Overloads Function Export(ByRef mdl As DxfModel) As DxfEntityCollection

        'creates a new DxfEntity collection
        Dim ents As New DxfEntityCollection
        Dim TextEnt As DxfMText
        Dim precontourEnt As DxfLwPolyline
        Dim leaderLineEnt As DxfLwPolyline
        Dim FilledArrowEnt As DxfHatch
        Dim FilledArrowBoundary As New DxfHatch.BoundaryPath
        ' Text style key built from font and flags; Boolean concatenation yields names such as
        ' Arial-True-False.
        Dim textstyleName As String = Font & "-" & Bold & "-" & Italic
        Dim offset As Double = TextSize / 4 'offset for the horizantal offset of the text

        '-----------------------------------------------------------------------------------
        ' first make the source points have a valid z which is 0
        '-----------------------------------------------------------------------------------

        If Points.Count <= 1 Or leaderPoints.Count <= 1 Then
            'if errors return empty list
            Return ents
        End If

        If Text <> "" Then
            'creates text
            TextEnt = New DxfMText
            TextEnt.Layer = mdl.Layers(Layer)

            ' Entities inside symbols or symbol references ask getDxfLineStyleName for the symbol
            ' variant of the line type name.
            If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                TextEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
            Else
                TextEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
            End If

            TextEnt.LineWeight = -3

            If Color.Inherited Then
                TextEnt.Color = EntityColor.ByLayer
            Else
                TextEnt.Color = ConvDxfEntityColor(Color.Color)
            End If

            ' tPoint is the text origin in mirrored space, so its Y is negated back to drawing
            ' coordinates, and the MText is anchored at its top-left corner.
            TextEnt.InsertionPoint = convDxfPoint(New Point(tPoint.X, tPoint.Y * -1))
            setDxfTextStyle(mdl, textstyleName, Font, Bold, Italic)
            TextEnt.Style = mdl.TextStyles(textstyleName)
            TextEnt.Height = TextSize
            TextEnt.AttachmentPoint = AttachmentPoint.TopLeft

            'align
            Select Case TextAlignment
                Case CsLeaderAlignment.Top
                    If isLeftAligned Then
                    Else
                    End If
                Case CsLeaderAlignment.Middle
                Case CsLeaderAlignment.Bottom
            End Select


            TextEnt.Text = convToDxfText(Text, Font, Bold, Italic, False)
            ents.Add(TextEnt)

        End If

        '======================================
        ' draw the plant leader line
        '======================================
        'create empty polyline2d entity
        precontourEnt = New DxfLwPolyline
        ' The leader polyline takes its vertices from leaderPoints, so it includes the horizontal
        ' extension whenever Update added one.
        precontourEnt.Layer = mdl.Layers.Item(Layer)

        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            precontourEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
        Else
            precontourEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
        End If

        precontourEnt.LineWeight = -3

        If Color.Inherited Then
            precontourEnt.Color = EntityColor.ByLayer
        Else
            precontourEnt.Color = ConvDxfEntityColor(Color.Color)
        End If

        'add points to polylines
        For Each p As Point In leaderPoints
            precontourEnt.Vertices.Add(New Point2D(p.X, p.Y))
        Next
        'add entities to entities collection
        ents.Add(precontourEnt)

        '======================================
        ' draw the plant arrow
        '======================================
        Select Case LeaderType

            Case CsLeaderType.NoArrow

            Case CsLeaderType.Arrow

                'create empty polyline2d entity
                leaderLineEnt = New DxfLwPolyline
                ' The open head is exported as a polyline wing, tip, wing, built from the arrow
                ' points Update cached.
                leaderLineEnt.Layer = mdl.Layers.Item(Layer)

                If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                    leaderLineEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
                Else
                    leaderLineEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
                End If

                leaderLineEnt.LineWeight = -3

                If Color.Inherited Then
                    leaderLineEnt.Color = EntityColor.ByLayer
                Else
                    leaderLineEnt.Color = ConvDxfEntityColor(Color.Color)
                End If

                'add vertices
                leaderLineEnt.Vertices.Add(New Point2D(Me.arrowPoint1.X, Me.arrowPoint1.Y))
                leaderLineEnt.Vertices.Add(New Point2D(Points.Item(0).X, Points.Item(0).Y))
                leaderLineEnt.Vertices.Add(New Point2D(Me.arrowPoint2.X, Me.arrowPoint2.Y))
                If LeaderType = CsLeaderType.FilledArrow Then leaderLineEnt.Vertices.Add(New Point2D(Points.Item(0).X, Points.Item(0).Y))
                'add entities to entities collection
                ents.Add(leaderLineEnt)
                Exit Select

            Case CsLeaderType.FilledArrow

                ' The solid head is a hatch bounded by three line edges, wing to tip, tip to the
                ' other wing and back; no separate outline entity is exported for it.
                FilledArrowEnt = New DxfHatch
                FilledArrowEnt.Layer = mdl.Layers.Item(Layer)

                If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                    FilledArrowEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
                Else
                    FilledArrowEnt.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
                End If

                FilledArrowEnt.LineWeight = -3

                If Color.Inherited Then
                    FilledArrowEnt.Color = EntityColor.ByLayer
                Else
                    FilledArrowEnt.Color = ConvDxfEntityColor(Color.Color)
                End If

                'add vertices
                FilledArrowBoundary.Type = BoundaryPathType.Default
                FilledArrowBoundary.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(Me.arrowPoint1.X, Me.arrowPoint1.Y), New Point2D(leaderPoints.Item(0).X, leaderPoints.Item(0).Y)))
                FilledArrowBoundary.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(leaderPoints.Item(0).X, leaderPoints.Item(0).Y), New Point2D(Me.arrowPoint2.X, Me.arrowPoint2.Y)))
                FilledArrowBoundary.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(Me.arrowPoint2.X, Me.arrowPoint2.Y), New Point2D(Me.arrowPoint1.X, Me.arrowPoint1.Y)))

                FilledArrowEnt.BoundaryPaths.Add(FilledArrowBoundary)
                ents.Add(FilledArrowEnt)

        End Select

        ' return
        Return ents

    End Function

#End Region

End Class
