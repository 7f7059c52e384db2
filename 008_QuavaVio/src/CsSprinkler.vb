#Region " Option Statements "

Option Explicit On
Option Strict Off

#End Region

Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' Sprinkler head taken from the Sprinklers catalogue table and placed through a symbol reference.
''' It draws its coverage arc into ArcVisual and its zone label into DataVisual, and gives the
''' coverage and precipitation profile used by the densogram.
''' </summary>
Public Class CsSprinkler

    Inherits CsDataObject

#Region "Declarations"

    Public ManufacturerName As String = ""
    Public Symbol As String = ""
    Public Type As CsSprinklerType
    ''' <summary>
    ''' Degrees of a variable or fixed arc ("90", "360"...) or a strip pattern code: CST, EST, SST,
    ''' SQ, LC or RC.
    ''' </summary>
    Public ArcPattern As String = "360"
    Public NozzleBody As New CsSprayNozzleBody
    Public CurrentPerformance As New CsSprinklerPFR
    Public ValveInHead As Boolean
    Public ZoneId As Integer = 0
    Public Elevation As Double = 0
    Public PartNumber As String = ""
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Private pSymRef As CsSymbolReference
    Private pArcVisual As New DrawingVisual
    ''' <summary>
    ''' Catalogue precipitation profile: rate at each distance from the head, nearest first.
    ''' </summary>
    Private pDistribution As New CsDistributionPerformance
    ''' <summary>
    ''' Profile set by SetDistribution: Distance is a ring's outer radius in drawing units.
    ''' </summary>
    Private pRings As New CsDistributionPerformance
    Private pHighestRate As Double
    Private pDistributionArcPath As Geometry

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The data visual flips Y like CsValve's, so the zone label is drawn at -Y.
    ''' </summary>
    Public Sub New()
        DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Attaches the label and arc visuals to the symbol's visual tree. A failed attach (no
    ''' reference, or visuals already attached) is swallowed as in the other equipment classes.
    ''' </summary>
    Public Property SymbolReference() As CsSymbolReference
        Get
            Return pSymRef
        End Get
        Set(ByVal value As CsSymbolReference)
            If pSymRef IsNot Nothing Then
                pSymRef.EntityVisual.Children.Remove(DataVisual)
                pSymRef.EntityVisual.Children.Remove(pArcVisual)
            End If
            pSymRef = value
            Try
                pSymRef.EntityVisual.Children.Add(DataVisual)
            Catch ex As Exception
            End Try
            Try
                pSymRef.EntityVisual.Children.Add(pArcVisual)
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public ReadOnly Property Point() As System.Windows.Point
        Get
            Return SymbolReference.InsertionPoint
        End Get
    End Property

    ''' <summary>
    ''' Category name of Type, e.g. "Turf Sprays"; Nothing before the names are loaded.
    ''' </summary>
    Public ReadOnly Property TypeName() As String
        Get
            If Type >= 0 And Type <= UBound(sTypes) Then Return sTypes(Type)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Coverage arc drawn in world coordinates; it moves to the selection visual while selected.
    ''' </summary>
    Public ReadOnly Property ArcVisual() As DrawingVisual
        Get
            Return pArcVisual
        End Get
    End Property

    Public ReadOnly Property HighestDistributionPrecipRate() As Double
        Get
            Return pHighestRate
        End Get
    End Property

    ''' <summary>
    ''' Covered area set by SetDistributionArcPath; Nothing when the head has no throw.
    ''' </summary>
    Public ReadOnly Property DistributionArcPath() As Geometry
        Get
            Return pDistributionArcPath
        End Get
    End Property

#End Region

#Region "Database"

    ''' <summary>
    ''' Loads the catalogue row, its manufacturer, the lowest-pressure performance row as the
    ''' current performance and the precipitation profile. Returns False, changing nothing, when
    ''' the key has no row.
    ''' </summary>
    Public Function LoadRecord(ByVal SprinklerKey As String) As Boolean
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT * FROM Sprinklers WHERE Key = ?", SprinklerKey)
        If rs.EOF Or rs.BOF Then
            rs.Close()
            Return False
        End If
        Key = rs.Fields("Key").Value
        Description = rs.Fields("Description").Value
        Type = rs.Fields("Type").Value
        ArcPattern = rs.Fields("ArcPattern").Value & ""
        Symbol = rs.Fields("Symbol").Value & ""
        Color = convStringToMediaColor(rs.Fields("Color").Value & "")
        PartNumber = rs.Fields("PartNumber").Value & ""
        ListPrice = rs.Fields("ListPrice").Value
        DiscountRate = rs.Fields("DiscountRate").Value
        LaborRate = rs.Fields("LaborRate").Value
        Dim manufacturerKey As String = rs.Fields("ManufacturerKey").Value & ""
        rs.Close()

        rs = OpenQuery(iConn, "SELECT Name FROM SprinklerManufacturers WHERE Key = ?", manufacturerKey)
        If Not rs.EOF Then ManufacturerName = rs.Fields("Name").Value
        rs.Close()

        Dim perf As CsSprinklerPerformance = LoadPerformance()
        If perf.Count > 0 Then CurrentPerformance = perf(0)

        pDistribution.Clear()
        rs = OpenQuery(iConn, "SELECT Distance, PrecipRate FROM SprinklerDistribution WHERE SprinklerKey = ? ORDER BY Distance ASC", Key)
        Do Until rs.EOF
            pDistribution.Add(New CsSprinklerDistribution With {.Distance = rs.Fields("Distance").Value, .PrecipRate = rs.Fields("PrecipRate").Value})
            rs.MoveNext()
        Loop
        rs.Close()
        Return True
    End Function

    ''' <summary>
    ''' Every pressure/flow/radius row of this sprinkler, lowest pressure first.
    ''' </summary>
    Public Function LoadPerformance() As CsSprinklerPerformance
        Dim perf As New CsSprinklerPerformance
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT * FROM SprinklerPerformance WHERE SprinklerKey = ? ORDER BY Pressure ASC", Key)
        Do Until rs.EOF
            Dim pfr As New CsSprinklerPFR
            pfr.Key = rs.Fields("Key").Value
            pfr.Pressure = rs.Fields("Pressure").Value
            pfr.Flow = rs.Fields("Flow").Value
            pfr.Radius = rs.Fields("Radius").Value
            pfr.MinRadius = rs.Fields("MinRadius").Value
            pfr.MaxRadius = rs.Fields("MaxRadius").Value
            pfr.Radius2 = rs.Fields("Radius2").Value
            pfr.MinRadius2 = rs.Fields("MinRadius2").Value
            pfr.MaxRadius2 = rs.Fields("MaxRadius2").Value
            perf.Add(pfr)
            rs.MoveNext()
        Loop
        rs.Close()
        Return perf
    End Function

    ''' <summary>
    ''' Writes the symbol and colour back to the catalogue row with the same Key.
    ''' </summary>
    Public Sub SaveRecord()
        ExecuteQuery(iConn, "UPDATE Sprinklers SET Symbol = ?, Color = ? WHERE Key = ?", Symbol, convColorToString(Color), Key)
    End Sub

#End Region

#Region "Coverage and distribution"

    ''' <summary>
    ''' The covered area at the insertion point, facing the symbol rotation: a wedge or circle for
    ''' a numeric ArcPattern, a rotated rectangle for a strip code (the same shapes the layout
    ''' preview draws). Nothing when both radii are 0 or the code is unknown.
    ''' </summary>
    Private Function BuildCoverage() As PathGeometry
        Dim c As Point = SymbolReference.InsertionPoint
        Dim angle As Double = SymbolReference.Rotation
        Dim r1 As Double = convFeetToUnits(CurrentPerformance.Radius)
        Dim r2 As Double = convFeetToUnits(CurrentPerformance.Radius2)
        If r1 <= 0 And r2 <= 0 Then Return Nothing
        Dim pg As New PathGeometry
        Dim pf As New PathFigure
        pf.IsClosed = True
        If IsNumeric(ArcPattern) Then
            Dim arc As Double = CDbl(ArcPattern)
            If arc <= 0 Or r1 <= 0 Then Return Nothing
            If arc >= 360 Then
                pg.AddGeometry(New EllipseGeometry(c, r1, r1))
                Return pg
            End If
            ' Centred on the facing angle: a 90 degree arc at angle 0 runs from -45 to 45.
            pf.StartPoint = c
            pf.Segments.Add(New LineSegment(getPointPolar(c, r1, angle - arc / 2), True))
            pf.Segments.Add(New ArcSegment(getPointPolar(c, r1, angle + arc / 2), New Size(r1, r1), 0, arc > 180, SweepDirection.Clockwise, True))
        Else
            ' Corners as if the head faced 90 degrees, then turned by angle - 90.
            Dim x1, y1, x2, y2 As Double
            Select Case ArcPattern
                Case "CST" : x1 = -r1 / 2 : y1 = -r2 / 2 : x2 = r1 / 2 : y2 = r2 / 2
                Case "EST" : x1 = -r2 / 2 : y1 = 0 : x2 = r2 / 2 : y2 = r1
                Case "SST" : x1 = -r1 / 2 : y1 = 0 : x2 = r1 / 2 : y2 = r2
                Case "SQ" : x1 = -r1 / 2 : y1 = -r1 / 2 : x2 = r1 / 2 : y2 = r1 / 2
                Case "LC" : x1 = 0 : y1 = 0 : x2 = r1 : y2 = r2
                Case "RC" : x1 = -r1 : y1 = 0 : x2 = 0 : y2 = r2
                Case Else
                    Return Nothing
            End Select
            Dim rt As New RotateTransform(angle - 90, c.X, c.Y)
            pf.StartPoint = rt.Transform(New Point(c.X + x1, c.Y + y1))
            Dim pls As New PolyLineSegment
            pls.Points.Add(rt.Transform(New Point(c.X + x2, c.Y + y1)))
            pls.Points.Add(rt.Transform(New Point(c.X + x2, c.Y + y2)))
            pls.Points.Add(rt.Transform(New Point(c.X + x1, c.Y + y2)))
            pf.Segments.Add(pls)
        End If
        pg.Figures.Add(pf)
        Return pg
    End Function

    ''' <summary>
    ''' Flattened outline of a geometry, one closed point list per figure.
    ''' </summary>
    Private Function OutlinePoints(geo As Geometry) As List(Of PointCollection)
        Dim result As New List(Of PointCollection)
        For Each fig As PathFigure In geo.GetFlattenedPathGeometry().Figures
            Dim pc As New PointCollection
            pc.Add(fig.StartPoint)
            For Each seg As PathSegment In fig.Segments
                If TypeOf seg Is PolyLineSegment Then
                    For Each p As Point In CType(seg, PolyLineSegment).Points
                        pc.Add(p)
                    Next
                ElseIf TypeOf seg Is LineSegment Then
                    pc.Add(CType(seg, LineSegment).Point)
                End If
            Next
            pc.Add(fig.StartPoint)
            result.Add(pc)
        Next
        Return result
    End Function

    Public Sub SetDistributionArcPath()
        pDistributionArcPath = BuildCoverage()
    End Sub

    ''' <summary>
    ''' Sets the rings of the precipitation profile for the current performance. The average rate
    ''' is flow * 96.3 / covered ft² (in/hr). A catalogue profile is stretched to the farthest
    ''' covered point and its rates scaled so their area-weighted mean equals that average; without
    ''' one the whole coverage gets the average.
    ''' </summary>
    Public Sub SetDistribution()
        pRings.Clear()
        pHighestRate = 0
        Dim cover As PathGeometry = BuildCoverage()
        If cover Is Nothing Then Exit Sub
        Dim area As Double = cover.GetArea(0.01, ToleranceType.Absolute)
        If area <= 0 Then Exit Sub
        If SymbolReference.Document.Units <> CsUnits.English Then area = convSquareMetersToSquareFeet(area)
        Dim average As Double = CurrentPerformance.Flow * 96.3 / area
        ' The farthest covered point: the throw of an arc, the far corner of a strip.
        Dim c As Point = SymbolReference.InsertionPoint
        Dim reach As Double = OutlinePoints(cover).Max(Function(pc) pc.Max(Function(p) getDistance(p, c)))

        If pDistribution.Count = 0 Then
            pRings.Add(New CsSprinklerDistribution With {.Distance = reach, .PrecipRate = average})
        Else
            Dim maxDistance As Double = pDistribution(pDistribution.Count - 1).Distance
            Dim weighted As Double = 0
            Dim inner As Double = 0
            For Each d As CsSprinklerDistribution In pDistribution
                Dim outer As Double = d.Distance / maxDistance
                weighted += d.PrecipRate * (outer * outer - inner * inner)
                inner = outer
                pRings.Add(New CsSprinklerDistribution With {.Distance = outer * reach, .PrecipRate = d.PrecipRate})
            Next
            If weighted > 0 Then
                For Each r As CsSprinklerDistribution In pRings
                    r.PrecipRate = r.PrecipRate * average / weighted
                Next
            End If
        End If
        For Each r As CsSprinklerDistribution In pRings
            If r.PrecipRate > pHighestRate Then pHighestRate = r.PrecipRate
        Next
    End Sub

    ''' <summary>
    ''' Adds one visual to target with each ring of the profile, clipped to the coverage, in blue
    ''' whose opacity is the ring rate over density. Overlapping heads add up. SetDistribution
    ''' must run first.
    ''' </summary>
    Public Sub DrawDistribution(ByVal target As ContainerVisual, ByVal density As Double)
        Dim cover As PathGeometry = BuildCoverage()
        If cover Is Nothing Or density <= 0 Or pRings.Count = 0 Then Exit Sub
        Dim c As Point = SymbolReference.InsertionPoint
        Dim v As New DrawingVisual
        Dim dc As DrawingContext = v.RenderOpen
        Dim inner As Double = 0
        For Each r As CsSprinklerDistribution In pRings
            Dim band As Geometry = New EllipseGeometry(c, r.Distance, r.Distance)
            If inner > 0 Then band = Geometry.Combine(band, New EllipseGeometry(c, inner, inner), GeometryCombineMode.Exclude, Nothing)
            Dim shade As Double = Math.Min(1, r.PrecipRate / density)
            dc.DrawGeometry(New SolidColorBrush(System.Windows.Media.Color.FromArgb(CByte(Math.Round(200 * shade)), 0, 0, 255)), Nothing,
                            Geometry.Combine(band, cover, GeometryCombineMode.Intersect, Nothing))
            inner = r.Distance
        Next
        dc.Close()
        target.Children.Add(v)
    End Sub

#End Region

#Region "CsDataObject"

    Private Function IsHidden() As Boolean
        With SymbolReference
            Return .SheetNumber <> .Document.ActiveSheetNumber And Not (.Document.Sheets(.SheetNumber).IsMasterSheet And .Document.Sheets(.Document.ActiveSheetNumber).ShowMasterSheet) Or Not .Document.Layers(.Layer).Visible
        End With
    End Function

    ''' <summary>
    ''' Redraws the coverage arc (and the hit-test Path) while arcs are shown, and the zone label
    ''' while sprinkler zone labels are shown. Hidden heads clear both.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)
        Dim arcDc As DrawingContext = pArcVisual.RenderOpen
        Dim labelDc As DrawingContext = DataVisual.RenderOpen
        Path.Figures.Clear()
        If Not IsHidden() Then
            Dim doc As CsDocument = SymbolReference.Document
            Dim cover As PathGeometry = BuildCoverage()
            If doc.ShowSprinklerArcs And cover IsNot Nothing Then
                Path.AddGeometry(cover)
                Dim pn As New Pen
                If SymbolReference.Selected Then pn.Brush = selColor Else pn.Brush = New SolidColorBrush(doc.DocumentSettings.SprinklerArcColor)
                pn.Thickness = convFeetToUnits(doc.DocumentSettings.SprinklerArcThickness)
                pn.DashStyle = New DashStyle(GetStrokeDashArray(pn.Thickness, convFeetToUnits(3), doc.DocumentSettings.SprinklerArcLineStyle), 0)
                arcDc.DrawGeometry(Nothing, pn, cover)
            End If
            If ZoneId <> 0 And doc.ShowSprinklerZoneLabels And doc.DocumentSettings.ZoneSprinklerTextSize > 0 Then
                Dim brush As Brush
                If SymbolReference.Selected Then brush = selColor Else brush = New SolidColorBrush(doc.DocumentSettings.ZoneSprinklerTextColor)
                Dim ft As New FormattedText(CStr(ZoneId), Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight,
                                            New Typeface(New FontFamily("Arial"), FontStyles.Normal, FontWeights.Bold, FontStretches.Normal), convFeetToUnits(doc.DocumentSettings.ZoneSprinklerTextSize), brush)
                ' Same placement as the valve zone label: Scale units right of and above the head.
                Dim pt As Point
                pt.X = SymbolReference.InsertionPoint.X + SymbolReference.Scale - ft.OverhangLeading
                pt.Y = -(SymbolReference.InsertionPoint.Y + SymbolReference.Scale + ft.Baseline)
                labelDc.DrawText(ft, pt)
            End If
        End If
        arcDc.Close()
        labelDc.Close()
    End Sub

    ''' <summary>
    ''' Prints the coverage arc and the zone label as Update draws them.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        If IsHidden() Then Exit Sub
        Dim doc As CsDocument = SymbolReference.Document
        Dim cover As PathGeometry = BuildCoverage()
        If doc.ShowSprinklerArcs And cover IsNot Nothing Then
            Dim pn As New System.Drawing.Pen(convColor(doc.DocumentSettings.SprinklerArcColor), CSng(convFeetToUnits(doc.DocumentSettings.SprinklerArcThickness)))
            For Each pc As PointCollection In OutlinePoints(cover)
                g.DrawLines(pn, pc.Select(Function(p) New System.Drawing.PointF(CSng(p.X), CSng(p.Y))).ToArray())
            Next
        End If
        If ZoneId <> 0 And doc.ShowSprinklerZoneLabels And doc.DocumentSettings.ZoneSprinklerTextSize > 0 Then
            Dim size As Single = CSng(convFeetToUnits(doc.DocumentSettings.ZoneSprinklerTextSize))
            Dim grPath As New System.Drawing.Drawing2D.GraphicsPath
            grPath.AddString(CStr(ZoneId), New System.Drawing.FontFamily("Arial"), CInt(System.Drawing.FontStyle.Bold), size, New System.Drawing.PointF(0, 0), System.Drawing.StringFormat.GenericDefault)
            Dim bounds As System.Drawing.RectangleF = grPath.GetBounds()
            Dim mx As New System.Drawing.Drawing2D.Matrix()
            mx.Translate(CSng(SymbolReference.InsertionPoint.X + SymbolReference.Scale - bounds.X), CSng(SymbolReference.InsertionPoint.Y + SymbolReference.Scale + bounds.Height + bounds.Y))
            mx.Scale(1, -1)
            grPath.Transform(mx)
            g.FillPath(New System.Drawing.SolidBrush(convColor(doc.DocumentSettings.ZoneSprinklerTextColor)), grPath)
        End If
    End Sub

    ''' <summary>
    ''' Writes the coverage arc as closed polylines on "Sprinkler Arcs" and the zone label on
    ''' "Sprinkler Zone Labels", each only when shown in the drawing.
    ''' </summary>
    Public Sub Export(ByRef mdl As WW.Cad.Model.DxfModel)
        Dim doc As CsDocument = SymbolReference.Document
        Dim cover As PathGeometry = BuildCoverage()
        If doc.ShowSprinklerArcs And cover IsNot Nothing Then
            setDxfLayer(mdl, "Sprinkler Arcs", doc.DocumentSettings.SprinklerArcColor, doc.DocumentSettings.SprinklerArcLineStyle, True)
            For Each pc As PointCollection In OutlinePoints(cover)
                Dim pline As New WW.Cad.Model.Entities.DxfLwPolyline
                pline.Layer = mdl.Layers("Sprinkler Arcs")
                For Each p As Point In pc
                    pline.Vertices.Add(New WW.Math.Point2D(p.X, p.Y))
                Next
                mdl.Entities.Add(pline)
            Next
        End If
        If doc.ShowSprinklerZoneLabels And ZoneId > 0 Then
            Dim dt As New WW.Cad.Model.Entities.DxfMText
            dt.InsertionPoint = New WW.Math.Point3D(SymbolReference.InsertionPoint.X + SymbolReference.Scale, SymbolReference.InsertionPoint.Y + SymbolReference.Scale, 0)
            dt.AttachmentPoint = WW.Cad.Model.Entities.AttachmentPoint.BottomLeft
            setDxfTextStyle(mdl, "ZoneLabels", "Arial", True, False)
            dt.Style = mdl.TextStyles("ZoneLabels")
            dt.Height = convFeetToUnits(doc.DocumentSettings.ZoneSprinklerTextSize)
            setDxfLayer(mdl, "Sprinkler Zone Labels", doc.DocumentSettings.ZoneSprinklerTextColor, CsLineStyle.Continuous, True)
            dt.Layer = mdl.Layers("Sprinkler Zone Labels")
            dt.Text = CStr(ZoneId)
            mdl.Entities.Add(dt)
        End If
    End Sub

    ''' <summary>
    ''' Field order is the file layout; Load reads the same order after the type tag. Prices are
    ''' not stored, as for the other equipment.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsSprinkler")
        bw.Write(Key)
        bw.Write(Description)
        bw.Write(SymbolLabel)
        bw.Write(ManufacturerName)
        bw.Write(Symbol)
        bw.Write(Color.R)
        bw.Write(Color.G)
        bw.Write(Color.B)
        bw.Write(CInt(Type))
        bw.Write(ArcPattern)
        bw.Write(PartNumber)
        bw.Write(NozzleBody.Key)
        bw.Write(NozzleBody.ManufacturerKey)
        bw.Write(NozzleBody.Description)
        bw.Write(NozzleBody.PartNumber)
        With CurrentPerformance
            bw.Write(If(.Key, ""))
            bw.Write(.Pressure)
            bw.Write(.Flow)
            bw.Write(.Radius)
            bw.Write(.MinRadius)
            bw.Write(.MaxRadius)
            bw.Write(.Radius2)
            bw.Write(.MinRadius2)
            bw.Write(.MaxRadius2)
        End With
        bw.Write(pDistribution.Count)
        For Each d As CsSprinklerDistribution In pDistribution
            bw.Write(d.Distance)
            bw.Write(d.PrecipRate)
        Next
        bw.Write(ValveInHead)
        bw.Write(ZoneId)
        bw.Write(Elevation)
    End Sub

    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString
        Description = br.ReadString
        SymbolLabel = br.ReadString
        ManufacturerName = br.ReadString
        Symbol = br.ReadString
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte)
        Type = CType(br.ReadInt32, CsSprinklerType)
        ArcPattern = br.ReadString
        PartNumber = br.ReadString
        NozzleBody.Key = br.ReadString
        NozzleBody.ManufacturerKey = br.ReadString
        NozzleBody.Description = br.ReadString
        NozzleBody.PartNumber = br.ReadString
        With CurrentPerformance
            .Key = br.ReadString
            .Current = True
            .Pressure = br.ReadDouble
            .Flow = br.ReadDouble
            .Radius = br.ReadDouble
            .MinRadius = br.ReadDouble
            .MaxRadius = br.ReadDouble
            .Radius2 = br.ReadDouble
            .MinRadius2 = br.ReadDouble
            .MaxRadius2 = br.ReadDouble
        End With
        pDistribution.Clear()
        Dim cnt As Integer = br.ReadInt32
        For j As Integer = 1 To cnt
            pDistribution.Add(New CsSprinklerDistribution With {.Distance = br.ReadDouble, .PrecipRate = br.ReadDouble})
        Next
        ValveInHead = br.ReadBoolean
        ZoneId = br.ReadInt32
        Elevation = br.ReadDouble
    End Sub

    ''' <summary>
    ''' Nozzle body, performance and profile are copied into new objects. SymbolReference is not
    ''' set, so the copy draws nothing until one is assigned.
    ''' </summary>
    Public Function Clone() As CsSprinkler
        Dim s As New CsSprinkler
        s.Key = Key
        s.Description = Description
        s.SymbolLabel = SymbolLabel
        s.ManufacturerName = ManufacturerName
        s.Symbol = Symbol
        s.Color = Color
        s.Type = Type
        s.ArcPattern = ArcPattern
        s.PartNumber = PartNumber
        s.ListPrice = ListPrice
        s.DiscountRate = DiscountRate
        s.LaborRate = LaborRate
        s.NozzleBody = NozzleBody.Clone
        With CurrentPerformance
            s.CurrentPerformance = New CsSprinklerPFR With {.Key = .Key, .Current = .Current, .Pressure = .Pressure, .Flow = .Flow,
                .Radius = .Radius, .MinRadius = .MinRadius, .MaxRadius = .MaxRadius, .Radius2 = .Radius2, .MinRadius2 = .MinRadius2, .MaxRadius2 = .MaxRadius2}
        End With
        For Each d As CsSprinklerDistribution In pDistribution
            s.pDistribution.Add(New CsSprinklerDistribution With {.Distance = d.Distance, .PrecipRate = d.PrecipRate})
        Next
        s.ValveInHead = ValveInHead
        s.ZoneId = ZoneId
        s.Elevation = Elevation
        s.ReportQuantity = ReportQuantity
        s.ReportKey = ReportKey
        s.LegendColor = LegendColor
        s.LegendLineStyle = LegendLineStyle
        s.LegendLineThickness = LegendLineThickness
        s.LegendLineScale = LegendLineScale
        Return s
    End Function

#End Region

End Class
