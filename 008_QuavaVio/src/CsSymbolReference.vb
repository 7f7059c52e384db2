' Places an instance of a named symbol definition in a drawing. The constructor copies the
' definition's entities in as children, and each move, rotate or scale is passed down to those
' children while the insertion point, cumulative rotation and scale factors are tracked here. An
' optional data object such as a sprinkler, valve or plant travels with the reference: it draws
' into the same visuals, adds a sprinkler-arc grip, and is saved, cloned and exported along with
' the reference. Save and Load write and read the same field order, and Load reads newer fields
' only when the file revision allows. Text children with an attribute ID carry per-instance values
' that Save, Load, Clone, Import and Export handle by ID.
Option Strict Off
Option Explicit On

Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.DrawingContext

Public Class CsSymbolReference
    Inherits CsEntity

    ''' <summary>
    ''' Key into Document.Symbols for the definition whose entities are copied in; Clone and
    ''' MirrorEntity look that definition up again by this name.
    ''' </summary>
    Private pName As String = ""
    ''' <summary>
    ''' Children cloned from the symbol definition with this reference as parent; every transform,
    ''' draw, print and hit test here is passed on to them.
    ''' </summary>
    Private pEntities As New CsEntities
    ''' <summary>
    ''' Changed only by OffsetEntity, RotateEntity, ScaleEntity and ScaleEntity2, which move it
    ''' together with the children; the public setter goes through OffsetEntity.
    ''' </summary>
    Private pInsertionPoint As Point
    ''' <summary>
    ''' Backs InsertionPointSet; Import sets it to True once the DXF insertion point has been
    ''' applied.
    ''' </summary>
    Private pipSet As Boolean
    ''' <summary>
    ''' Product of all uniform scale factors applied so far. The Scale setter divides by it to get a
    ''' ratio, so it starts at 1.
    ''' </summary>
    Private pScale As Double = 1
    ''' <summary>
    ''' Turned on by ScaleEntity2 when the X and Y factors differ, and never turned off in this
    ''' class; when on, Load and Export use nuScaleX and nuScaleY instead of Scale.
    ''' </summary>
    Private useNonUniformScale As Boolean = False
    ''' <summary>
    ''' Running products of the X and Y factors, fed by both ScaleEntity and ScaleEntity2.
    ''' </summary>
    Private nuScaleX As Double = 1
    Private nuScaleY As Double = 1
    ''' <summary>
    ''' Cumulative rotation in degrees. RotateEntity adds each angle without wrapping, so 350 plus
    ''' 20 gives 370.
    ''' </summary>
    Private pRotation As Double = 0
    Private pIsRotating As Boolean
    Private pCancelRotateOnPlacement As Boolean
    Private pIsTitleBlock As Boolean

    ''' <summary>
    ''' Written by Save and read back by Load for revisions above 18; nothing else in this class
    ''' reads it.
    ''' </summary>
    Friend ValveNotationZoneId As Integer

    ''' <summary>
    ''' Saved, loaded and copied to clones together with the reference.
    ''' </summary>
    Friend IsLegendPlant As Boolean

    ''' <summary>
    ''' Scratch map from attribute ID to text. Each CopyPropertiesToSymbolReference call empties and
    ''' refills it to carry attribute values over to the clone.
    ''' </summary>
    Friend AttributeHold As New Collection

    ''' <summary>
    ''' Creates the reference and fills it from the symbol definition. With a document parent it
    ''' takes the active sheet and layer and adds its visual to the master or normal drawing; with a
    ''' symbol or symbol reference parent it only picks up the document. Pass preserveLayer to keep
    ''' the layers stored on the definition's entities instead of moving them onto this reference's
    ''' layer.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object, ByVal SymbolName As String, Optional ByVal preserveLayer As Boolean = False)

        Parent = ParentContainer
        Handle = generateHandle()

        ' FillVisual is added before MainVisual, so fills are drawn underneath the outlines.
        EntityVisual.Children.Add(FillVisual)
        EntityVisual.Children.Add(MainVisual)

        Select Case ParentType
            Case CsParentType.Document
                Document = Parent
                SheetNumber = Document.ActiveSheetNumber
                Layer = Parent.ActiveLayer.Name
                ' Master-sheet content lives in a separate drawing visual, so the visual goes
                ' wherever the active sheet's content is drawn.
                If Document.Sheets(SheetNumber).IsMasterSheet Then
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If
            Case CsParentType.SymbolReference
                Document = Parent.Document
            Case CsParentType.Symbol
                Document = Parent.Document
        End Select

        ' Document stays Nothing only when the parent type matches none of the cases. Otherwise
        ' the document's active color, line style and thickness become this reference's defaults.
        If Document IsNot Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If

        Name = SymbolName

        Dim newSmbol As CsSymbol
        ' Item throws when the name is not in Document.Symbols. The fallback builds a new
        ' definition from SymbolName; if that also throws, the user sees a message and the
        ' reference is left with no children.
        Try
            newSmbol = Document.Symbols.Item(Name)
        Catch ex As Exception
            Try
                newSmbol = New CsSymbol(Document, SymbolName)
            Catch ex2 As Exception
                MsgBox("Error creating symbol definition:  " & ex2.Message)
                newSmbol = Nothing
            End Try
        End Try

        If newSmbol IsNot Nothing Then
            ' Each definition entity is cloned with this reference as parent and, unless
            ' preserveLayer is set, moved onto this reference's layer before it is added to
            ' Entities.
            For Each ent In newSmbol.Entities
                Dim clonedEnt = ent.Clone(Me)
                If Not preserveLayer Then clonedEnt.Layer = Layer
                addEntityToEntitiesCollection(clonedEnt, Entities)
            Next
        End If
    End Sub

    Public Property Name() As String
        Get
            Name = pName
        End Get
        Set(ByVal Value As String)
            pName = Value
        End Set
    End Property

    Public Property Entities() As CsEntities
        Get
            Entities = pEntities
        End Get
        Set(ByVal Value As CsEntities)
            pEntities = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the point moves the whole reference. The difference from the current point goes to
    ''' OffsetEntity, which shifts every child and then stores the new point. Going from (10,5) to
    ''' (12,8) moves every child by (2,3).
    ''' </summary>
    Public Property InsertionPoint() As Point
        Get
            InsertionPoint = pInsertionPoint
        End Get
        Set(ByVal Value As Point)
            Dim Delta As Point
            Delta.X = Value.X - pInsertionPoint.X
            Delta.Y = Value.Y - pInsertionPoint.Y
            OffsetEntity(Delta)
        End Set
    End Property

    ''' <summary>
    ''' A flag only. Import sets it, and nothing in this class reads it.
    ''' </summary>
    Public Property InsertionPointSet() As Boolean
        Get
            InsertionPointSet = pipSet
        End Get
        Set(ByVal Value As Boolean)
            pipSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting Scale applies the ratio to the current value about the insertion point. Going from 2
    ''' to 3 scales everything by 1.5, and pScale ends at 3.
    ''' </summary>
    Public Property Scale() As Double
        Get
            Scale = pScale
        End Get
        Set(ByVal Value As Double)
            ScaleEntity(InsertionPoint, Value / pScale)
        End Set
    End Property

    ''' <summary>
    ''' Setting Rotation rotates by the difference about the insertion point. Going from 30 to 90
    ''' turns everything 60 degrees, and pRotation ends at 90.
    ''' </summary>
    Public Property Rotation() As Double
        Get
            Rotation = pRotation
        End Get
        Set(ByVal Value As Double)
            RotateEntity(InsertionPoint, Value - pRotation)
        End Set
    End Property

    ''' <summary>
    ''' Stored for callers only; nothing in this class reads it.
    ''' </summary>
    Public Property IsRotating() As Boolean
        Get
            Return pIsRotating
        End Get
        Set(ByVal Value As Boolean)
            pIsRotating = Value
        End Set
    End Property

    Public Property CancelRotateOnPlacement() As Boolean
        Get
            Return pCancelRotateOnPlacement
        End Get
        Set(ByVal Value As Boolean)
            pCancelRotateOnPlacement = Value
        End Set
    End Property

    ''' <summary>
    ''' When set, Load registers the reference with its sheet's TitleBlocks and Delete removes it
    ''' from them again.
    ''' </summary>
    Public Property IsTitleBlock() As Boolean
        Get
            Return pIsTitleBlock
        End Get
        Set(ByVal value As Boolean)
            pIsTitleBlock = value
        End Set
    End Property

    ''' <summary>
    ''' Detaches the reference from every place it may be shown or listed: the main and master
    ''' drawings, the selection and grip visuals, the document's entity list, the sheet's title
    ''' blocks and the selection. Each step has its own Try, so one missing container does not stop
    ''' the rest. Unless CancelUndo is set, the reference is then added to Document.DeleteHold.
    ''' </summary>
    Public Overrides Sub Delete(Optional ByVal CancelUndo As Boolean = False)
        Try
            Document.Drawing.Children.Remove(EntityVisual)
        Catch ex As Exception

        End Try

        ' Both drawings are tried because the visual sits in only one of them, depending on
        ' whether its sheet is a master sheet.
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

        If IsTitleBlock Then
            Try
                Document.Sheets(SheetNumber).TitleBlocks.Remove(Me)
            Catch ex As Exception

            End Try
        End If

        Try
            If Document.Selection.Items.contains(handle) = True Then
                Document.Selection.Items.Remove(handle)
            End If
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
    ''' A hit on any child selects the whole reference. If no child is hit, a sprinkler data object
    ''' can still be hit along its path, but only while hydraulics is not open; in every other case
    ''' the result stays False.
    ''' </summary>
    Public Overrides Function SelectHitTest(ByVal hitPoint As Point) As Boolean
        For Each ent In Entities
            If ent.SelectHitTest(hitPoint) Then
                SelectHitTest = True
                Exit Function
            End If
        Next

        If DataObject IsNot Nothing Then
            Dim p As New System.Windows.Media.Pen
            p.Brush = Brushes.Black
            ' The pen is twice selDistance wide, converted from screen to drawing units, so a
            ' point counts when it is within selDistance on screen of the path. With selDistance 5
            ' and Document.Scale 2 the pen is 5 units wide, reaching 2.5 units to each side.
            p.Thickness = selDistance * 2 / Document.Scale
            p.DashStyle = DashStyles.Solid
            If DataObject.ObjectType = CsDataObjectType.CsSprinkler And IsHydraulicsOpen() = False Then
                If DataObject.Path.StrokeContains(p, hitPoint) Then
                    SelectHitTest = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns 0 for the insertion-point grip, 1 for a sprinkler's arc grip and -1 for no grip. The
    ''' arc test runs second, so when both grips are within range, 1 is returned.
    ''' </summary>
    Public Overrides Function GripHitTest(ByVal hitPoint As Point) As Integer
        Dim rSprinkler As CsSprinkler
        Dim ArcPoint As Point
        Dim Distance As Double

        GripHitTest = -1

        Distance = getDistance(hitPoint, InsertionPoint)
        ' The distance is in drawing units and selDistance is in screen units, so the distance is
        ' scaled up before the comparison. At Document.Scale 2, a point 3 units away counts as 6.
        If Distance * Document.Scale < selDistance Then GripHitTest = 0

        If DataObject IsNot Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsSprinkler
                    rSprinkler = DataObject
                    If Document.ShowSprinklerArcs Then
                        ' A numeric ArcPattern puts the grip at Radius along the rotation angle;
                        ' named patterns use Radius, Radius2 or half of Radius2. A pattern that
                        ' matches none of the cases leaves ArcPoint at (0,0).
                        If IsNumeric(rSprinkler.ArcPattern) Then
                            ArcPoint = getPointPolar(InsertionPoint,
                                         convFeetToUnits(rSprinkler.CurrentPerformance.Radius), Rotation)

                        Else
                            Select Case rSprinkler.ArcPattern
                                Case "CST"
                                    ' CST puts the grip at half of Radius2; MoveGripPoint undoes
                                    ' this by doubling the dragged distance.
                                    ArcPoint = getPointPolar(InsertionPoint,
                                         convFeetToUnits(rSprinkler.CurrentPerformance.Radius2) / 2, Rotation)

                                Case "EST"
                                    ArcPoint = getPointPolar(InsertionPoint,
                                         convFeetToUnits(rSprinkler.CurrentPerformance.Radius), Rotation)

                                Case "SST"
                                    ArcPoint = getPointPolar(InsertionPoint,
                                         convFeetToUnits(rSprinkler.CurrentPerformance.Radius2), Rotation)

                                Case "SQ"
                                    ArcPoint = getPointPolar(InsertionPoint,
                                         convFeetToUnits(rSprinkler.CurrentPerformance.Radius2), Rotation)

                                Case "LC"
                                    ArcPoint = getPointPolar(InsertionPoint,
                                         convFeetToUnits(rSprinkler.CurrentPerformance.Radius2), Rotation)

                                Case "RC"
                                    ArcPoint = getPointPolar(InsertionPoint,
                                          convFeetToUnits(rSprinkler.CurrentPerformance.Radius2), Rotation)
                            End Select


                        End If
                        Distance = getDistance(hitPoint, ArcPoint)
                        If Distance * Document.Scale < selDistance Then GripHitTest = 1
                    End If
            End Select
        End If

    End Function

    ''' <summary>
    ''' Applies a drag of a grip numbered as in GripHitTest. Grip 0 moves the reference. Grip 1 on a
    ''' sprinkler resizes the arc when Shift is held and otherwise turns the reference toward the
    ''' cursor. Any other index does nothing.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)
        Dim rSprinkler As CsSprinkler
        Dim newDistance As Double

        Select Case index
            Case 0                  ' Move the entire symbol
                InsertionPoint = toPoint
                Update(CsUpdateType.SelectionWithGrips)

            Case Else               ' change the arc of sprinklers

                If DataObject IsNot Nothing Then
                    Select Case DataObject.ObjectType
                        Case CsDataObjectType.CsSprinkler
                            rSprinkler = DataObject
                            Select Case index
                                Case 1                  ' resize the arc
                                    If ShiftPressed Then
                                        ' The drag distance is converted to feet, the unit the
                                        ' performance radii are kept in (GripHitTest converts them
                                        ' back to drawing units), and only then clamped.
                                        newDistance = convUnitsToFeet(getDistance(InsertionPoint, toPoint))
                                        ' For a numeric pattern only Radius changes, clamped
                                        ' between MinRadius and MaxRadius; a drag to 12 with
                                        ' MaxRadius 10 sets 10.
                                        If IsNumeric(rSprinkler.ArcPattern) Then
                                            If newDistance > rSprinkler.CurrentPerformance.MaxRadius Then
                                                newDistance = rSprinkler.CurrentPerformance.MaxRadius
                                            End If
                                            If newDistance < rSprinkler.CurrentPerformance.MinRadius Then
                                                newDistance = rSprinkler.CurrentPerformance.MinRadius
                                            End If

                                            rSprinkler.CurrentPerformance.Radius = newDistance
                                        Else
                                            Select Case rSprinkler.ArcPattern
                                                Case "CST"
                                                    ' The grip sits at half of Radius2, so the
                                                    ' dragged distance is doubled.
                                                    newDistance = newDistance * 2
                                                    If newDistance > rSprinkler.CurrentPerformance.MaxRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MaxRadius2
                                                    End If
                                                    If newDistance < rSprinkler.CurrentPerformance.MinRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MinRadius2
                                                    End If

                                                    ' The dragged radius is clamped to its own limits,
                                                    ' and the other radius keeps the same fraction of
                                                    ' its maximum. With MaxRadius2 20, MaxRadius 10 and
                                                    ' a drag to 7.5, Radius2 becomes 15 and Radius
                                                    ' becomes 7.5.
                                                    rSprinkler.CurrentPerformance.Radius2 = newDistance
                                                    rSprinkler.CurrentPerformance.Radius = rSprinkler.CurrentPerformance.Radius2 _
                                                        / rSprinkler.CurrentPerformance.MaxRadius2 _
                                                        * rSprinkler.CurrentPerformance.MaxRadius


                                                ' EST drags Radius directly and sets Radius2 to the
                                                ' same fraction of MaxRadius2. With MaxRadius 10,
                                                ' MaxRadius2 20 and a drag to 4, Radius2 becomes 8.
                                                Case "EST"
                                                    If newDistance > rSprinkler.CurrentPerformance.MaxRadius Then
                                                        newDistance = rSprinkler.CurrentPerformance.MaxRadius
                                                    End If
                                                    If newDistance < rSprinkler.CurrentPerformance.MinRadius Then
                                                        newDistance = rSprinkler.CurrentPerformance.MinRadius
                                                    End If

                                                    rSprinkler.CurrentPerformance.Radius = newDistance
                                                    rSprinkler.CurrentPerformance.Radius2 = rSprinkler.CurrentPerformance.Radius _
                                                        / rSprinkler.CurrentPerformance.MaxRadius _
                                                        * rSprinkler.CurrentPerformance.MaxRadius2

                                                ' SST, SQ, LC and RC all drag Radius2 within its
                                                ' limits and set Radius to the same fraction of
                                                ' MaxRadius.
                                                Case "SST"
                                                    If newDistance > rSprinkler.CurrentPerformance.MaxRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MaxRadius2
                                                    End If
                                                    If newDistance < rSprinkler.CurrentPerformance.MinRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MinRadius2
                                                    End If

                                                    rSprinkler.CurrentPerformance.Radius2 = newDistance
                                                    rSprinkler.CurrentPerformance.Radius = rSprinkler.CurrentPerformance.Radius2 _
                                                        / rSprinkler.CurrentPerformance.MaxRadius2 _
                                                        * rSprinkler.CurrentPerformance.MaxRadius

                                                Case "SQ"
                                                    If newDistance > rSprinkler.CurrentPerformance.MaxRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MaxRadius2
                                                    End If
                                                    If newDistance < rSprinkler.CurrentPerformance.MinRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MinRadius2
                                                    End If

                                                    rSprinkler.CurrentPerformance.Radius2 = newDistance
                                                    rSprinkler.CurrentPerformance.Radius = rSprinkler.CurrentPerformance.Radius2 _
                                                        / rSprinkler.CurrentPerformance.MaxRadius2 _
                                                        * rSprinkler.CurrentPerformance.MaxRadius

                                                Case "LC"
                                                    If newDistance > rSprinkler.CurrentPerformance.MaxRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MaxRadius2
                                                    End If
                                                    If newDistance < rSprinkler.CurrentPerformance.MinRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MinRadius2
                                                    End If

                                                    rSprinkler.CurrentPerformance.Radius2 = newDistance
                                                    rSprinkler.CurrentPerformance.Radius = rSprinkler.CurrentPerformance.Radius2 _
                                                        / rSprinkler.CurrentPerformance.MaxRadius2 _
                                                        * rSprinkler.CurrentPerformance.MaxRadius

                                                Case "RC"
                                                    If newDistance > rSprinkler.CurrentPerformance.MaxRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MaxRadius2
                                                    End If
                                                    If newDistance < rSprinkler.CurrentPerformance.MinRadius2 Then
                                                        newDistance = rSprinkler.CurrentPerformance.MinRadius2
                                                    End If

                                                    rSprinkler.CurrentPerformance.Radius2 = newDistance
                                                    rSprinkler.CurrentPerformance.Radius = rSprinkler.CurrentPerformance.Radius2 _
                                                        / rSprinkler.CurrentPerformance.MaxRadius2 _
                                                        * rSprinkler.CurrentPerformance.MaxRadius

                                            End Select
                                        End If
                                        Update(CsUpdateType.SelectionWithGrips)
                                    Else
                                        ' Without Shift the arc grip turns the reference. The
                                        ' angle from the insertion point to the cursor becomes the
                                        ' new Rotation, which the setter applies as a difference.
                                        Dim newAngle As Double = getAngle(InsertionPoint, toPoint)
                                        Rotation = newAngle
                                        Update(CsUpdateType.SelectionWithGrips)
                                    End If
                            End Select

                    End Select


                End If
        End Select
    End Sub

    ''' <summary>
    ''' Axis-aligned box around every point of the polyline children, in drawing coordinates; other
    ''' entity types are ignored. Points (2,3) and (10,1) give X 2, Y 1, width 8 and height 2. With
    ''' no polyline points the result is a zero-size rectangle at (0,0).
    ''' </summary>
    Public ReadOnly Property TitleBlockBounds()
        Get

            Dim ent As CsEntity
            Dim pl As CsPolyline
            Dim pMin As Point
            Dim pMax As Point
            Dim pRt As Rect
            Dim firstPointCheck As Boolean

            ' calculate the bounding box of this titleblock

            For Each ent In Entities
                If ent.EntityType = "CsPolyline" Then
                    pl = ent
                    For pc = 0 To pl.Points.Count - 1
                        ' The first point seeds both corners, so the minimum and maximum start
                        ' from real points rather than from zero.
                        If firstPointCheck = False Then
                            pMin.X = pl.Points.Item(pc).X
                            pMin.Y = pl.Points.Item(pc).Y
                            pMax.X = pl.Points.Item(pc).X
                            pMax.Y = pl.Points.Item(pc).Y
                            firstPointCheck = True
                        Else
                            If pl.Points.Item(pc).X < pMin.X Then
                                pMin.X = pl.Points.Item(pc).X
                            End If
                            If pl.Points.Item(pc).Y < pMin.Y Then
                                pMin.Y = pl.Points.Item(pc).Y
                            End If
                            If pl.Points.Item(pc).X > pMax.X Then
                                pMax.X = pl.Points.Item(pc).X
                            End If
                            If pl.Points.Item(pc).Y > pMax.Y Then
                                pMax.Y = pl.Points.Item(pc).Y
                            End If
                        End If
                    Next
                End If
            Next

            pRt.X = pMin.X
            pRt.Y = pMin.Y
            pRt.Width = pMax.X - pMin.X
            pRt.Height = pMax.Y - pMin.Y

            TitleBlockBounds = pRt

        End Get

    End Property

    ''' <summary>
    ''' Hands every child to a new parent. Each child's visual is taken out of this reference's
    ''' visuals. For a CsDocument parent it goes into the master or normal drawing on the active
    ''' layer; for a CsSymbol parent it goes into the symbol's visual on layer 0. For any other
    ''' parent type the child gets the new Parent but is not added to a visual or collection. Each
    ''' child is redrawn at the end.
    ''' </summary>
    Public Sub Explode(ByVal ParentContainer As Object)
        For Each ent In Entities
            ent.Parent = ParentContainer
            EntityVisual.Children.Remove(ent.EntityVisual)
            SelectionVisual.Children.Remove(ent.SelectionVisual)

            Select Case ParentContainer.GetType.name
                Case "CsDocument"
                    If Document.Sheets(SheetNumber).IsMasterSheet Then
                        Document.MasterDrawing.Children.Add(ent.EntityVisual)
                    Else
                        Document.Drawing.Children.Add(ent.EntityVisual)
                    End If
                    ent.Layer = Document.ActiveLayer.Name
                    addEntityToEntitiesCollection(ent, Document.Entities)

                Case "CsSymbol"
                    ParentContainer.EntityVisual.Children.Add(ent.EntityVisual)
                    ent.Layer = "0"
                    addEntityToEntitiesCollection(ent, ParentContainer.Entities)

            End Select

            ent.Update(CsUpdateType.Redraw)
        Next

    End Sub

    ''' <summary>
    ''' Writes the type tag and the name, then the fields in the exact order Load reads them, so any
    ''' change has to be made in both methods. Every field is always written; Load skips the ones
    ''' that the file's revision predates.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        Dim ent As CsEntity
        Dim ft As CsText
        Dim cnt As Integer

        bw.Write("CsSymbolReference")
        bw.Write(Name)
        bw.Write(Handle)
        bw.Write(Layer)
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(LineStyle)
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)
        bw.Write(InsertionPoint.X)
        bw.Write(InsertionPoint.Y)
        bw.Write(Scale)
        bw.Write(useNonUniformScale)
        bw.Write(nuScaleX)
        bw.Write(nuScaleY)
        bw.Write(Rotation)
        bw.Write(Elevation)
        bw.Write(IsTitleBlock)
        bw.Write(ValveNotationZoneId)
        bw.Write(IsLegendPlant)
        bw.Write(isLegendEntity)

        ' Load reads a tag string at this position and picks the data-object type from it, so
        ' DataObject.Save has to begin with that tag. The empty string written otherwise matches
        ' no case and leaves DataObject Nothing on load.
        If DataObject IsNot Nothing Then
            DataObject.Save(bw)
        Else
            bw.Write("")
        End If

        ' Add the attributes

        For Each ent In Entities
            If ent.EntityType = "CsText" Then
                ft = ent
                If ft.AttributeID <> "" Then
                    cnt += 1
                End If
            End If
        Next

        bw.Write(cnt)
        For Each ent In Entities
            If ent.EntityType = "CsText" Then
                ft = ent
                If ft.AttributeID <> "" Then
                    bw.Write(ft.AttributeID)
                    bw.Write(ft.Text)
                End If
            End If
        Next

        Fill.SaveFill(bw)
        bw.Write(SheetNumber)
        bw.Write(overrideScale)
        bw.Write(overridedScale)

    End Sub

    ''' <summary>
    ''' Reads a reference written by Save, starting at the handle, so the type tag and name must
    ''' already have been read and used to build this object. rev is the file revision: each field
    ''' added later is read only when rev is above the revision it first appeared in, and older
    ''' files keep defaults.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)

        Dim pt As Point
        Dim sc As Double
        Dim ro As Double
        Dim lt As New CsLineThickness
        ' These locals hold the saved non-uniform factors. ScaleEntity2 below multiplies them into
        ' the fields of the same name.
        Dim nuScaleX As Double
        Dim nuScaleY As Double

        Dim attCount As Integer

        Dim att As New Collection
        Dim id As String
        Dim value As String

        Dim newSprinkler As CsSprinkler
        Dim newPlant As CsPlant
        Dim newWaterSource As CsWaterSource
        Dim newBackflow As CsBackflow
        Dim newValve As CsValve
        Dim newFilter As CsFilter
        Dim newFixture As CsFixture
        Dim newAccessory As CsAccessory
        Dim newTransformer As CsTransformer
        Dim newDrainageEquipment As CsDrainageEquipment

        Dim ent As CsEntity
        Dim t As CsText
        Dim tag As String

        Dim shadowOffset As Double

        Handle = br.ReadString
        Layer = br.ReadString

        ' Before revision 24 only the RGB bytes were stored, so the color is forced to
        ' non-inherited and the line style and thickness keep their defaults.
        If rev > 23 Then
            Color.Inherited = br.ReadBoolean
            Color.Color.R = br.ReadByte
            Color.Color.G = br.ReadByte
            Color.Color.B = br.ReadByte
            LineStyle = br.ReadInt32
            lt.Inherited = br.ReadBoolean
            lt.Thickness = br.ReadDouble
        Else
            Color.Inherited = False
            Color.Color = System.Windows.Media.Color.FromRgb(br.ReadByte,
                                        br.ReadByte,
                                        br.ReadByte)
        End If

        pt = New Point(br.ReadDouble,
                       br.ReadDouble)
        sc = br.ReadDouble

        If rev > 48 Then
            useNonUniformScale = br.ReadBoolean
            nuScaleX = br.ReadDouble
            nuScaleY = br.ReadDouble
        End If

        ro = br.ReadDouble

        If rev > 6 Then Elevation = br.ReadDouble

        If rev > 13 Then IsTitleBlock = br.ReadBoolean
        If rev > 18 Then ValveNotationZoneId = br.ReadInt32
        If rev > 40 Then IsLegendPlant = br.ReadBoolean
        If rev > 46 Then isLegendEntity = br.ReadBoolean

        ' The tag picks the data-object type; the object reads its own data and is linked back to
        ' this reference. An unknown or empty tag leaves DataObject Nothing.
        tag = br.ReadString
        Select Case tag

            Case "CsSprinkler"
                newSprinkler = New CsSprinkler
                newSprinkler.Load(br, rev)

                newSprinkler.SymbolReference = Me
                DataObject = newSprinkler

            Case "CsWaterSource"
                newWaterSource = New CsWaterSource
                newWaterSource.Load(br, rev)

                newWaterSource.SymbolReference = Me
                DataObject = newWaterSource

            Case "CsBackflow"
                newBackflow = New CsBackflow
                newBackflow.Load(br, rev)

                newBackflow.SymbolReference = Me
                DataObject = newBackflow

            Case "CsValve"
                newValve = New CsValve
                newValve.Load(br, rev)

                newValve.SymbolReference = Me
                DataObject = newValve

            Case "CsFilter"
                newFilter = New CsFilter
                newFilter.Load(br, rev)

                newFilter.SymbolReference = Me
                DataObject = newFilter

            Case "CsAccessory"
                newAccessory = New CsAccessory
                newAccessory.Load(br, rev)

                newAccessory.SymbolReference = Me
                DataObject = newAccessory

            Case "CsPlant"
                newPlant = New CsPlant
                newPlant.CurrentPlantSize = New CsPlantSize
                newPlant.Load(br, rev)

                newPlant.ParentEntity = Me
                newPlant.SymbolReference = Me
                DataObject = newPlant
                ' The plant's shadow offset is set aside here and restored after scaling, because
                ' ScaleEntity multiplies a visible shadow's offset by the saved scale.
                shadowOffset = newPlant.ShadowOffset

            Case "CsFixture"
                newFixture = New CsFixture
                newFixture.Load(br, rev)

                newFixture.SymbolReference = Me
                DataObject = newFixture

            Case "CsTransformer"
                newTransformer = New CsTransformer
                newTransformer.Load(br, rev)

                newTransformer.SymbolReference = Me
                DataObject = newTransformer

            Case "CsDrainageEquipment"
                newDrainageEquipment = New CsDrainageEquipment
                newDrainageEquipment.Load(br, rev)

                newDrainageEquipment.SymbolReference = Me
                DataObject = newDrainageEquipment

        End Select

        ' Load the attributes

        If rev > 14 Then
            ' Values go into a Collection keyed by attribute ID. A duplicate ID throws on Add and
            ' is dropped, so the first value wins. A text whose ID has no stored value throws on
            ' Item and keeps the text from the definition.
            attCount = br.ReadInt32
            For crv = 1 To attCount
                id = br.ReadString
                value = br.ReadString
                Try
                    att.Add(value, id)
                Catch ex As Exception
                End Try
            Next

            For Each ent In Entities
                If ent.EntityType = "CsText" Then
                    t = ent
                    If t.AttributeID <> "" Then
                        Try
                            t.Text = att.Item(t.AttributeID)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        End If

        Fill.LoadFill(br, rev)
        If IsLegendPlant Then Fill = Fill
        ' Files before revision 10 carry no sheet number, so SheetNumber keeps the value it
        ' already has.
        If rev > 9 Then SheetNumber = br.ReadInt32
        If rev > 39 Then
            overrideScale = br.ReadBoolean
            overridedScale = br.ReadDouble
        End If

        ' Each setter applies only the difference from the current value, which on a new reference
        ' is 0 degrees and scale 1. That way the saved rotation and scale are reached exactly
        ' once. Rotation follows the scale, as on import and in Clone, so a non-uniform reference
        ' is not skewed.
        If useNonUniformScale = False Then
            Scale = sc
        Else
            ScaleEntity2(pt, nuScaleX, nuScaleY)
        End If
        Rotation = ro
        InsertionPoint = pt

        LineThickness = lt.Clone

        ' Restores the saved shadow offset after Scale may have multiplied it.
        If DataObject IsNot Nothing Then
            If DataObject.ObjectType = CsDataObjectType.CsPlant Then
                Dim p As CsPlant = DataObject
                p.ShadowOffset = shadowOffset
            End If
        End If

        ' A title block is registered with its sheet only when that sheet index exists in
        ' Document.Sheets.
        If IsTitleBlock Then
            If Document.Sheets.Count > SheetNumber Then
                Document.Sheets(SheetNumber).TitleBlocks.Add(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws the reference. A selected reference draws into SelectionVisual and clears its main
    ''' drawing; an unselected one does the reverse. Children are updated first with the same
    ''' selected state, then the data object draws into the open context, and last the grip square
    ''' is drawn.
    ''' </summary>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        Dim ent As CsEntity
        Dim dc As DrawingContext

        Dim pg As New PathGeometry
        Dim PF As New PathFigure
        Dim pfc As New PathFigureCollection
        Dim pls As New PolyLineSegment
        Dim ars As New ArcSegment

        Dim segCount As Integer

        If Not Selected Then
            ClearSelectionVisual()
            dc = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            dc = SelectionVisual.RenderOpen
        End If

        ' Update each entity
        For Each ent In Entities
            segCount += 1
            ' For plant data only the first child is flagged as the first plant entity; segCount
            ' counts the children in enumeration order.
            If DataObject IsNot Nothing Then
                If DataObject.ObjectType = CsDataObjectType.CsPlant Then
                    If segCount = 1 Then
                        ent.isFirstPlantEntity = True
                    Else
                        ent.isFirstPlantEntity = False
                    End If
                End If
            End If
            ent.Selected = Selected
            ent.Update(UpdateType)
        Next

        If ParentType = CsParentType.Document Then
            ' On another sheet or a hidden layer, the data object is still drawn and the context
            ' is closed, but the grip visual is left as it was.
            If SheetNumber <> Document.ActiveSheetNumber Or Document.Layers.Item(Layer).Visible = False Then

                If DataObject IsNot Nothing Then
                    DataObject.Update(dc, UpdateType)
                End If

                dc.Close()
                Exit Sub
            End If
        ElseIf ParentType = CsParentType.IsNothing Then
            dc.Close()
            Exit Sub
        End If

        If DataObject IsNot Nothing Then
            DataObject.Update(dc, UpdateType)
        End If
        dc.Close()

        Dim dcg As System.Windows.Media.DrawingContext
        dcg = GripVisual.RenderOpen

        ' And binds tighter than Or, so grips are drawn on a redraw of a selected reference or on
        ' any SelectionWithGrips update. Otherwise the grip visual is opened and closed empty,
        ' which clears any old grips.
        If UpdateType = CsUpdateType.Redraw And Selected Or UpdateType = CsUpdateType.SelectionWithGrips Then
            Dim gripRect As New Rect
            ' gripSize is in screen units, and dividing by Document.Scale keeps the square the
            ' same size on screen. gripSize 4 at scale 2 gives a square 4 units wide, centred on
            ' the insertion point.
            Dim gs As Double = gripSize / Document.Scale

            gripRect.Width = gs * 2
            gripRect.Height = gs * 2
            gripRect.X = InsertionPoint.X - gs
            gripRect.Y = InsertionPoint.Y - gs

            dcg.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gripRect)

        End If
        dcg.Close()


    End Sub

    ''' <summary>
    ''' Builds a new reference from the same symbol definition under ParentContainer, then copies
    ''' this reference's placement, style, attributes, data object and fill onto it.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim ent As New CsSymbolReference(ParentContainer, Name)
        CopyPropertiesToSymbolReference(ent)
        Return ent

    End Function

    ''' <summary>
    ''' Copies this reference's state onto another reference that already holds the definition's
    ''' entities. The placement steps must run in the order below because the setters work by
    ''' differences.
    ''' </summary>
    Public Sub CopyPropertiesToSymbolReference(ByVal cloneSymbolReference As CsSymbolReference)

        cloneSymbolReference.SheetNumber = SheetNumber
        cloneSymbolReference.Layer = Layer
        ' InsertionPoint is copied before Scale and Rotation. Those setters pivot about it and
        ' apply only the difference from the clone's own values. A non-uniform reference then
        ' takes the rest of its stored factors.
        cloneSymbolReference.InsertionPoint = InsertionPoint
        cloneSymbolReference.Scale = Scale
        ' Example: with Scale 2 and stored factors 4 and 2, the clone is first scaled by 2, then
        ' by 2 and 1 here. It reaches factors 4 and 2, while its pScale stays 2.
        If useNonUniformScale Then cloneSymbolReference.ScaleEntity2(InsertionPoint, nuScaleX / Scale, nuScaleY / Scale)
        cloneSymbolReference.useNonUniformScale = useNonUniformScale
        cloneSymbolReference.nuScaleX = nuScaleX
        cloneSymbolReference.nuScaleY = nuScaleY
        cloneSymbolReference.Rotation = Rotation
        cloneSymbolReference.Color = Color
        cloneSymbolReference.Color = Color.Clone
        cloneSymbolReference.LineStyle = LineStyle
        cloneSymbolReference.LineThickness = LineThickness.Clone
        cloneSymbolReference.CancelRotateOnPlacement = CancelRotateOnPlacement
        cloneSymbolReference.IsTitleBlock = IsTitleBlock
        cloneSymbolReference.IsLegendPlant = IsLegendPlant
        cloneSymbolReference.isLegendEntity = isLegendEntity

        ' Clears the attribute hold collection
        AttributeHold.Clear()

        ' Populates the attribute hold collection before changes are made
        For Each ent As CsEntity In Entities
            If ent.EntityType = "CsText" Then
                Dim entText As CsText = ent
                If entText.AttributeID = Nothing Then
                Else
                    Try
                        AttributeHold.Add(entText.Text, entText.AttributeID)

                    Catch ex As Exception
                        ' AttributeID should be unique, but only one will be allocated to the AttributeHold collection
                        '  if the symbol contains more than one attribute with the same name.
                    End Try
                End If
            End If
        Next

        ' Populates the attributes in the cloneSymbol reference using those in the attribute hold collection
        For Each ent As CsEntity In cloneSymbolReference.Entities
            If ent.EntityType = "CsText" Then
                Dim entCloneText As CsText = ent
                If entCloneText.AttributeID = Nothing Then
                Else
                    Try
                        ' A clone text whose ID is not in the hold throws on Item and keeps its
                        ' text from the definition.
                        entCloneText.Text = AttributeHold.Item(entCloneText.AttributeID)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next

        ' Each data-object type is cloned and linked in both directions: a plant through
        ' ParentEntity, the others through SymbolReference. Any other type leaves the clone
        ' without a data object.
        If DataObject IsNot Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsSprinkler
                    Dim tmpObj As CsSprinkler = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsWaterSource
                    Dim tmpObj As CsWaterSource = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsBackflow
                    Dim tmpObj As CsBackflow = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsValve
                    Dim tmpObj As CsValve = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsFilter
                    Dim tmpObj As CsFilter = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsAccessory
                    Dim tmpObj As CsAccessory = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsPlant
                    Dim tmpObj As CsPlant = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.ParentEntity = cloneSymbolReference

                Case CsDataObjectType.CsFixture
                    Dim tmpObj As CsFixture = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsTransformer
                    Dim tmpObj As CsTransformer = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

                Case CsDataObjectType.CsDrainageEquipment
                    Dim tmpObj As CsDrainageEquipment = DataObject
                    tmpObj = tmpObj.Clone
                    cloneSymbolReference.DataObject = tmpObj
                    tmpObj.SymbolReference = cloneSymbolReference

            End Select

        End If
        cloneSymbolReference.Fill = Fill.Clone

    End Sub

    ''' <summary>
    ''' Moves every child and the insertion point by Delta; the InsertionPoint setter and
    ''' MirrorEntity depend on this to move the whole reference.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As Point)

        For Each ent In Entities
            ent.OffsetEntity(Delta)
        Next

        pInsertionPoint = New Point(pInsertionPoint.X + Delta.X, pInsertionPoint.Y + Delta.Y)

    End Sub

    ''' <summary>
    ''' Rotates every child, and the insertion point through the same WPF RotateTransform, by Angle
    ''' degrees about BasePoint, then adds Angle to the cumulative rotation.
    ''' </summary>
    Public Overrides Sub RotateEntity(ByVal BasePoint As Point, ByVal Angle As Double)
        Dim rTran As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)

        For Each ent In Entities
            ent.RotateEntity(BasePoint, Angle)
        Next

        pInsertionPoint = rTran.Transform(pInsertionPoint)
        pRotation += Angle

    End Sub

    ''' <summary>
    ''' Scales every child and the insertion point uniformly about BasePoint. A non-inherited line
    ''' thickness and, for a plant with a visible shadow, the shadow offset are scaled by the same
    ''' factor.
    ''' </summary>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Point, ByVal ScaleFactor As Double)
        Dim sTran As New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)

        For Each ent In Entities
            ent.ScaleEntity(BasePoint, ScaleFactor)
        Next

        pInsertionPoint = sTran.Transform(pInsertionPoint)
        ' Only an explicit thickness is scaled; an inherited one is left alone.
        If LineThickness.Inherited = False Then LineThickness.Thickness = LineThickness.Thickness * ScaleFactor

        ' pScale is the product of all factors applied. A factor of 2 followed by 0.5 leaves it at
        ' 1. The stored non-uniform factors take the factor too.
        pScale *= ScaleFactor
        nuScaleX *= ScaleFactor
        nuScaleY *= ScaleFactor


        If DataObject IsNot Nothing Then
            If DataObject.ObjectType = CsDataObjectType.CsPlant Then
                Dim p As CsPlant = DataObject
                If p.ShadowVisible Then
                    Try
                        p.ShadowOffset = p.ShadowOffset * ScaleFactor
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scales X and Y by separate factors about BasePoint; a negative factor mirrors along that
    ''' axis. A non-inherited line thickness and a visible plant shadow's offset take the larger
    ''' absolute factor, so factors -2 and 0.5 double them.
    ''' </summary>
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim sTran As New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)

        For Each ent In Entities
            ent.ScaleEntity2(BasePoint, ScaleFactorX, ScaleFactorY)
        Next

        pInsertionPoint = sTran.Transform(pInsertionPoint)
        If LineThickness.Inherited = False Then
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                LineThickness.Thickness = LineThickness.Thickness * Math.Abs(ScaleFactorX)
            Else
                LineThickness.Thickness = LineThickness.Thickness * Math.Abs(ScaleFactorY)
            End If
        End If

        ' The stored factors are the products of all factors applied, uniform ones included, and
        ' a reference once scaled non-uniformly stays so. pScale takes only the uniform factors.
        nuScaleX *= ScaleFactorX
        nuScaleY *= ScaleFactorY
        If ScaleFactorX = ScaleFactorY Then ' is uniform scaling
            pScale *= ScaleFactorX
        Else
            useNonUniformScale = True
        End If


        If DataObject IsNot Nothing Then
            If DataObject.ObjectType = CsDataObjectType.CsPlant Then
                Dim p As CsPlant = DataObject
                If p.ShadowVisible Then
                    Try
                        If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                            p.ShadowOffset = p.ShadowOffset * Math.Abs(ScaleFactorX)
                        Else
                            p.ShadowOffset = p.ShadowOffset * Math.Abs(ScaleFactorY)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a new reference mirrored across the line through the two points and leaves this one
    ''' unchanged. A reference with a non-plant data object keeps the same symbol and only reflects
    ''' its rotation. Plants and references without a data object are rebuilt from a mirrored copy
    ''' of the symbol definition. The result is placed at the mirrored insertion point, added to the
    ''' document's entities when this reference belongs to the document, and redrawn.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Point, ByVal MirrorPoint2 As Point, Optional ByVal newParent As Object = Nothing) As CsEntity
        Dim newEntity As CsSymbolReference
        Dim newInsertionPoint As Point
        Dim mAngle As Double
        Dim newSymbol As CsSymbol
        Dim mirroredSymbol As CsSymbol
        Dim newSymRef As CsEntity
        Dim newRotate As Double

        mAngle = getAngle(MirrorPoint1, MirrorPoint2)

        ' special procdessing for plants
        Dim ownsEntities As Boolean
        If DataObject IsNot Nothing Then
            If DataObject.ObjectType <> CsDataObjectType.CsPlant Then
                ownsEntities = True
            End If
        End If

        If ownsEntities = True Then
            ' The copy is cloned under the document, so it gets a document-level visual and its
            ' own data object.
            newSymRef = Clone(Document)
            newEntity = newSymRef

            ' Reflecting an angle across a line at mAngle gives twice mAngle minus that angle: a
            ' line at 90 and a rotation of 30 give 150. A result of 360 or more is reduced once; a
            ' negative result is kept as is.
            newRotate = mAngle - (Rotation - mAngle)

            If newRotate >= 360 Then
                newRotate = newRotate - 360
            End If

            newEntity.Rotation = newRotate

        Else
            newSymbol = Document.Symbols.Item(Name)
            ' Mirror yields the mirrored definition. The new reference is built from its name with
            ' preserveLayer True, so the mirrored entities keep their own layers.
            mirroredSymbol = newSymbol.Mirror

            newEntity = New CsSymbolReference(Document, mirroredSymbol.Name, True)
            CopyPropertiesToSymbolReference(newEntity)

            ' The mirrored definition already flips the shape, so the reflected rotation is turned
            ' a further 180: a line at 0 and a rotation of 30 give 150.
            newRotate = mAngle - (Rotation - 180 - mAngle)

            If newRotate >= 360 Then
                newRotate = newRotate - 360
            End If

            newEntity.Rotation = newRotate

        End If

        newInsertionPoint = mirrorPoint(InsertionPoint,
                                        MirrorPoint1,
                                        MirrorPoint2)

        ' The point is set after the rotation, so the move is a plain offset of the already
        ' rotated entities.
        newEntity.InsertionPoint = newInsertionPoint


        If ParentType = CsParentType.Document Then
            addEntityToEntitiesCollection(newEntity, Document.Entities)
        End If

        newEntity.Update(CsUpdateType.Redraw)
        Return newEntity

    End Function

    ''' <summary>
    ''' Prints the children first and then the data object, which therefore lands on top of them.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

        For Each ent In Entities
            ent.PrintGDIPlus(g)
        Next

        If DataObject IsNot Nothing Then
            DataObject.PrintGDIPlus(g)
        End If

    End Sub


    ''' <summary>
    ''' Fills this reference from a DXF block insert read through the WW.Cad library, writing
    ''' attribute values into the existing text children. Layer and style are taken first; then the
    ''' insertion point is placed, scale and rotation are applied about it, and last the attribute
    ''' texts are set by tag before a redraw.
    ''' </summary>
    Public Sub Import(ByVal doc As CsDocument, acBlockRef As WW.Cad.Model.Entities.DxfInsert)
        Dim attRef As WW.Cad.Model.Entities.DxfAttribute
        Dim ent As CsEntity
        Dim t As CsText

        Layer = acBlockRef.Layer.Name
        GetCsColorFromDxfEntity(Me, acBlockRef)
        LineStyle = convDxfLineStyle(acBlockRef.LineType)
        LineThickness = convDxfLineThickness(doc, acBlockRef.LineWeight)

        ' If the dxf entity is on a WCS (z=-1) then multiply through by -1 the x dimension.

        If acBlockRef.ZAxis.Z < 0 Then
            InsertionPoint = New Point(-acBlockRef.InsertionPoint.X, acBlockRef.InsertionPoint.Y)
        Else
            InsertionPoint = convDxfPoint(acBlockRef.InsertionPoint)
        End If

        InsertionPointSet = True

        ' A negative Z factor with positive X and Y becomes a negative X factor, which mirrors the
        ' entities in the 2D plane.
        If acBlockRef.ScaleFactor.X > 0 And acBlockRef.ScaleFactor.Y > 0 And
            acBlockRef.ScaleFactor.Z < 0 Then
            ScaleEntity2(InsertionPoint, -acBlockRef.ScaleFactor.X, acBlockRef.ScaleFactor.Y)
        Else
            ScaleEntity2(InsertionPoint, acBlockRef.ScaleFactor.X, acBlockRef.ScaleFactor.Y)
        End If

        ' DXF rotation is in radians; the setter applies the difference from the current rotation
        ' in degrees.
        Rotation = convRadianToDegree(acBlockRef.Rotation)

        ' Set any attribute entity values
        For Each attRef In acBlockRef.Attributes
            ' Each DXF attribute is matched to every text child whose AttributeID equals its tag,
            ' and both the text and its height are copied.
            For Each ent In Entities
                If ent.EntityType = "CsText" Then
                    t = ent
                    If t.AttributeID = attRef.TagString Then
                        t.Text = CType(attRef, WW.Cad.Model.Entities.DxfText).Text
                        t.TextSize = CType(attRef, WW.Cad.Model.Entities.DxfText).Height
                    End If
                End If
            Next
        Next

        Update(CsUpdateType.Redraw)

    End Sub

    ''' <summary>
    ''' Builds a DXF insert for this reference from the block with the converted name, which has to
    ''' exist already in mdl.Blocks; the insert is returned, not added to the model here. Attribute
    ''' texts are added to mdl.Entities as separate MText entities, and sprinkler and valve data
    ''' objects export their own entities.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfEntity
        Dim ent As CsEntity
        Dim textStyle As String

        Dim acBlockRef As New WW.Cad.Model.Entities.DxfInsert(mdl.Blocks(convDxfBlockName(Name)))
        CType(acBlockRef, WW.Cad.Model.Entities.DxfEntity).Layer = mdl.Layers(Layer)

        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            CType(acBlockRef, WW.Cad.Model.Entities.DxfEntity).LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
        Else
            CType(acBlockRef, WW.Cad.Model.Entities.DxfEntity).LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle))
        End If

        CType(acBlockRef, WW.Cad.Model.Entities.DxfEntity).LineWeight = -3

        If Color.Inherited Then
            CType(acBlockRef, WW.Cad.Model.Entities.DxfEntity).Color = WW.Cad.Model.Entities.EntityColor.ByLayer
        Else
            CType(acBlockRef, WW.Cad.Model.Entities.DxfEntity).Color = ConvDxfEntityColor(Color.Color)
        End If

        acBlockRef.InsertionPoint = convDxfPoint(InsertionPoint)
        acBlockRef.Rotation = convDegreeToRadian(Rotation)
        ' A non-uniform reference writes its X and Y products with a Z of 1; a uniform one writes
        ' Scale on all three axes.
        If useNonUniformScale = True Then
            acBlockRef.ScaleFactor = New WW.Math.Point3D(nuScaleX, nuScaleY, 1)
        Else
            acBlockRef.ScaleFactor = New WW.Math.Point3D(Scale, Scale, Scale)
        End If

        For Each ent In Entities
            If ent.EntityType = "CsText" Then
                Dim entText As CsText = ent
                If entText.AttributeID <> "" Then
                    Dim mt As New WW.Cad.Model.Entities.DxfMText
                    ' The style name joins font, bold and italic, for example Arial-True-False.
                    ' setDxfTextStyle runs before the lookup, so the style exists in
                    ' mdl.TextStyles when it is read.
                    textStyle = entText.Font & "-" & entText.Bold & "-" & entText.Italic

                    CType(mt, WW.Cad.Model.Entities.DxfEntity).Layer = mdl.Layers(Layer)

                    If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                        CType(mt, WW.Cad.Model.Entities.DxfEntity).LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
                    Else
                        CType(mt, WW.Cad.Model.Entities.DxfEntity).LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle))
                    End If

                    CType(mt, WW.Cad.Model.Entities.DxfEntity).LineWeight = -3

                    If Color.Inherited Then
                        CType(mt, WW.Cad.Model.Entities.DxfEntity).Color = WW.Cad.Model.Entities.EntityColor.ByLayer
                    Else
                        CType(mt, WW.Cad.Model.Entities.DxfEntity).Color =
                            ConvDxfEntityColor(Color.Color)
                    End If

                    mt.InsertionPoint = convDxfPoint(entText.Point)

                    setDxfTextStyle(mdl, textStyle, entText.Font, entText.Bold, entText.Italic)
                    mt.Style = mdl.TextStyles(textStyle)
                    mt.Height = entText.TextSize
                    ' XAxis is the unit vector at the text's rotation angle, which sets the
                    ' direction of the MText.
                    mt.XAxis = convDxfPoint(getPointPolar(New Point(0, 0), 1, entText.Rotation))

                    ' Convert cs text alignment to

                    Select Case entText.TextAlignment
                        Case CsTextAlignment.TopLeft
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.TopLeft

                        Case CsTextAlignment.TopCenter
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.TopCenter

                        Case CsTextAlignment.TopRight
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.TopRight

                        Case CsTextAlignment.MiddleLeft
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.MiddleLeft

                        Case CsTextAlignment.MiddleCenter
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.MiddleCenter

                        Case CsTextAlignment.MiddleRight
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.MiddleRight

                        Case CsTextAlignment.BottomLeft
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomLeft

                        Case CsTextAlignment.BottomCenter
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomCenter

                        Case CsTextAlignment.BottomRight
                            mt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomRight

                    End Select

                    mt.Text = convToDxfText(entText.Text, entText.Font, entText.Bold, entText.Italic, entText.Underline)
                    mdl.Entities.Add(mt)

                End If
            End If
        Next

        If DataObject IsNot Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsSprinkler
                    Dim tmpObject As CsSprinkler = DataObject
                    tmpObject.Export(mdl)

                Case CsDataObjectType.CsValve
                    Dim tmpObject As CsValve = DataObject
                    tmpObject.export(mdl)
            End Select
        End If

        Return acBlockRef
    End Function

End Class
