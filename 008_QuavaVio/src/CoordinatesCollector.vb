' Collects the flattened geometry of CAD entities as WPF point lists. The wireframe drawing
' pipeline calls the overridden Create methods once per primitive, and each call appends one or
' more PointCollection objects to FlattenedPoints. A dot yields one point, a line two, and every
' polyline of a path its own list, with each point passed through convDxfPoint. Colour, fill and
' the source entity are ignored, so only the shapes survive.
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math

Public Class CoordinatesCollector
    Inherits BaseWireframeGraphicsFactory

    ''' <summary>
    ''' Untyped VB Collection whose items are PointCollection objects, kept in the order the
    ''' primitives were drawn. Nothing in this class clears it, so a second drawing run appends
    ''' after the first.
    ''' </summary>
    Public FlattenedPoints As New Collection

    Public Overrides Sub CreateDot(entity As DxfEntity, drawContext As DrawContext.Wireframe, color As WW.Drawing.ArgbColor,
        forText As Boolean, position As Vector4D)
        Dim p As Point3D = CType(position, WW.Math.Point3D)
        Dim pc As New System.Windows.Media.PointCollection
        pc.Add(convDxfPoint(p))
        FlattenedPoints.Add(pc)
    End Sub

    Public Overrides Sub CreateLine(entity As DxfEntity, drawContext As DrawContext.Wireframe,
        color As WW.Drawing.ArgbColor, forText As Boolean, start As Vector4D, [end] As Vector4D)
        Dim s As Point3D = CType(start, WW.Math.Point3D)
        Dim e As Point3D = CType([end], WW.Math.Point3D)
        Dim pc As New System.Windows.Media.PointCollection
        pc.Add(convDxfPoint(s))
        pc.Add(convDxfPoint(e))
        FlattenedPoints.Add(pc)
    End Sub

    Public Overrides Sub CreatePath(entity As DxfEntity, drawContext As DrawContext.Wireframe,
        color As WW.Drawing.ArgbColor, forText As Boolean, polylines As System.Collections.Generic.IList(Of WW.Math.Geometry.Polyline4D),
        fill As Boolean, correctForBackgroundColor As Boolean)
        WritePolylines(polylines)
    End Sub

    Public Overrides Sub CreatePathAsOne(entity As DxfEntity, drawContext As DrawContext.Wireframe,
        color As WW.Drawing.ArgbColor, forText As Boolean, polylines As System.Collections.Generic.IList(Of WW.Math.Geometry.Polyline4D),
        fill As Boolean, correctForBackgroundColor As Boolean)
        WritePolylines(polylines)
    End Sub

    ''' <summary>
    ''' Shared by both path overrides, so a path drawn as one still becomes one PointCollection per
    ''' polyline. A polyline with no vertices adds an empty collection.
    ''' </summary>
    Sub WritePolylines(polylines As System.Collections.Generic.IList(Of WW.Math.Geometry.Polyline4D))
        For Each poly As WW.Math.Geometry.Polyline4D In polylines
            Dim pc As New System.Windows.Media.PointCollection
            For Each v As Vector4D In poly
                Dim p As Point3D = CType(v, WW.Math.Point3D)
                pc.Add(convDxfPoint(p))
            Next
            FlattenedPoints.Add(pc)
        Next
    End Sub
End Class
