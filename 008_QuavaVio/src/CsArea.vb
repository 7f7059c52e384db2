' Holds the material layers attached to a drawn area entity and works out how much of each
' material the area needs. Area comes from the parent entity's path geometry. CalculateFillArea
' turns that area into square feet and then into the unit given by each material's PriceType,
' using the matching depth for volume units. Load and Save write the same fields in the same
' order. Five numbered slots (material, depth, legend flag) are handled in parallel throughout.
' The parent must be set before the border flag or area can be read.
Imports System.IO
Imports System.Windows
Imports System.Math
Imports System.Windows.Media
Imports QuavaVio.modConversions

Partial Public Class CsArea
    Inherits CsDataObject


    'Data
    Public Depth1 As Double
    Public Depth2 As Double
    Public Depth3 As Double
    Public Depth4 As Double
    Public Depth5 As Double
    ''' <summary>
    ''' Five fill slots, each paired by number with the DepthN and IncludeInLegendN fields.
    ''' CalculateFillArea divides DepthN by 12, so depths are taken as inches whenever a material is
    ''' priced by volume.
    ''' </summary>
    Public FillMaterial1 As CsFillMaterial
    Public FillMaterial2 As CsFillMaterial
    Public FillMaterial3 As CsFillMaterial
    Public FillMaterial4 As CsFillMaterial
    Public FillMaterial5 As CsFillMaterial
    ''' <summary>
    ''' These flags exist in the stream only for files with rev above 60. Older files leave them at
    ''' the Boolean default of False.
    ''' </summary>
    Public IncludeInLegend1 As Boolean
    Public IncludeInLegend2 As Boolean
    Public IncludeInLegend3 As Boolean
    Public IncludeInLegend4 As Boolean
    Public IncludeInLegend5 As Boolean

    'Parent Object
    Private pParent As CsEntity
    ''' <summary>
    ''' Typed as Object, so member access through it such as Path, Area and Document is late bound.
    ''' The setter also registers a general "Areas" layer on the parent's document and moves the
    ''' parent onto it.
    ''' </summary>
    Public Property ParentEntity() As Object
        Get
            Return pParent
        End Get
        Set(ByVal value As Object)
            pParent = value
            ' A parent lacking a document or layer support throws here. The error is ignored, so
            ' the parent reference is still kept.
            Try
                pParent.Document.SetLayer("Areas", CsLayer.CsLayerType.General)
                pParent.Layer = "Areas"
            Catch ex As Exception

            End Try
        End Set
    End Property


    'Object Properties
    Public ReadOnly Property Area() As Double
        Get
            ' A non-empty WPF path geometry is measured with Geometry.GetArea at an absolute
            ' tolerance of 0.01. Otherwise the parent's own Area is used, and any failure of that
            ' fallback yields 0.
            If Not Me.ParentEntity.Path.IsEmpty Then
                Return Me.ParentEntity.Path.GetArea(0.01, Windows.Media.ToleranceType.Absolute)
            Else
                Try
                    Return Me.ParentEntity.Area
                Catch ex As Exception
                    Return 0
                End Try
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the fill of the first non-null material, checking slots 1 through 5 in order. If
    ''' slot 1 is empty and slot 2 holds a material, slot 2's fill is used.
    ''' </summary>
    Public ReadOnly Property FillMaterialFill() As CsFill
        Get
            Dim ReturnValue As CsFill
            If Not Me.FillMaterial1 Is Nothing Then
                Return Me.FillMaterial1.Fill
            ElseIf Not Me.FillMaterial2 Is Nothing Then
                Return Me.FillMaterial2.Fill
            ElseIf Not Me.FillMaterial3 Is Nothing Then
                Return Me.FillMaterial3.Fill
            ElseIf Not Me.FillMaterial4 Is Nothing Then
                Return Me.FillMaterial4.Fill
            ElseIf Not Me.FillMaterial5 Is Nothing Then
                Return Me.FillMaterial5.Fill
            Else

            End If
        End Get
    End Property
    ''' <summary>
    ''' Inverse of the parent's HideEntityOutline. The getter is not guarded, while the setter
    ''' swallows errors such as a missing parent.
    ''' </summary>
    Public Property ShowBorder() As Boolean
        Get
            Return Not Me.pParent.Fill.HideEntityOutline
        End Get
        Set(ByVal value As Boolean)
            Try
                Me.pParent.Fill.HideEntityOutline = Not value
            Catch ex As Exception

            End Try
        End Set
    End Property


    'Object Functions
    Public Function CalculateFillArea(ByVal fillNumber As Integer) As Double
        Dim ReturnValue As Double
        Dim Multiplier As Double
        Dim FillMaterial As CsFillMaterial
        Dim Depth As Double
        ' A fillNumber outside 1 to 5 leaves FillMaterial as Nothing, and the function then
        ' returns 0.
        Select Case fillNumber
            Case 1
                FillMaterial = Me.FillMaterial1
                Depth = Me.Depth1
            Case 2
                FillMaterial = Me.FillMaterial2
                Depth = Me.Depth2
            Case 3
                FillMaterial = Me.FillMaterial3
                Depth = Me.Depth3
            Case 4
                FillMaterial = Me.FillMaterial4
                Depth = Me.Depth4
            Case 5
                FillMaterial = Me.FillMaterial5
                Depth = Me.Depth5
        End Select

        'Convert Area to Square Feet
        If csApp.Units = CsUnits.English Then
            Multiplier = Me.Area
        Else
            ' Metric drawings store square meters; 10.763910417 converts to square feet, so 10 m²
            ' becomes about 107.64 ft².
            Multiplier = Me.Area * 10.763910417
        End If

        'Convert Multiplier
        If Not FillMaterial Is Nothing Then
            ' Every branch starts from square feet. For 100 ft²: SquareYards gives 100/9 ≈ 11.11,
            ' SquareMeters gives 100 × 0.09290304 ≈ 9.29, and NA gives 0.
            Select Case FillMaterial.PriceType
                Case CsFillMaterialPriceType.NA
                    ReturnValue = 0
                Case CsFillMaterialPriceType.SquareFeet
                    ReturnValue = Multiplier
                Case CsFillMaterialPriceType.SquareYards
                    ReturnValue = Multiplier / 9
                Case CsFillMaterialPriceType.SquareMeters
                    ReturnValue = Multiplier * 0.09290304
                Case CsFillMaterialPriceType.CubicFeet
                    ' Depth in inches divided by 12 gives feet. For 100 ft² at 6 in this is 50
                    ' ft³; CubicYards divides that by 27 to get ≈ 1.85, and CubicMeters multiplies
                    ' it by 0.028317 to get ≈ 1.42.
                    ReturnValue = Multiplier * (Depth / 12)
                Case CsFillMaterialPriceType.CubicYards
                    ReturnValue = (Multiplier * (Depth / 12)) / 27
                Case CsFillMaterialPriceType.CubicMeters
                    ReturnValue = Multiplier * (Depth / 12) * 0.028317
            End Select
        End If

        Return ReturnValue
    End Function
    ''' <summary>
    ''' Each non-null fill material is deep copied through CsFillMaterial.Clone, so editing the
    ''' copy's materials leaves the original untouched. The parent entity is not copied.
    ''' </summary>
    Public Function Clone() As CsArea
        Dim ReturnValue As New CsArea
        ReturnValue.Description = Me.Description
        ReturnValue.ShowBorder = Me.ShowBorder
        ReturnValue.Depth1 = Me.Depth1
        ReturnValue.Depth2 = Me.Depth2
        ReturnValue.Depth3 = Me.Depth3
        ReturnValue.Depth4 = Me.Depth4
        ReturnValue.Depth5 = Me.Depth5
        If Not Me.FillMaterial1 Is Nothing Then ReturnValue.FillMaterial1 = Me.FillMaterial1.Clone()
        If Not Me.FillMaterial2 Is Nothing Then ReturnValue.FillMaterial2 = Me.FillMaterial2.Clone()
        If Not Me.FillMaterial3 Is Nothing Then ReturnValue.FillMaterial3 = Me.FillMaterial3.Clone()
        If Not Me.FillMaterial4 Is Nothing Then ReturnValue.FillMaterial4 = Me.FillMaterial4.Clone()
        If Not Me.FillMaterial5 Is Nothing Then ReturnValue.FillMaterial5 = Me.FillMaterial5.Clone()
        ReturnValue.IncludeInLegend1 = Me.IncludeInLegend1
        ReturnValue.IncludeInLegend2 = Me.IncludeInLegend2
        ReturnValue.IncludeInLegend3 = Me.IncludeInLegend3
        ReturnValue.IncludeInLegend4 = Me.IncludeInLegend4
        ReturnValue.IncludeInLegend5 = Me.IncludeInLegend5
        Return ReturnValue
    End Function


    'Entity Handlers
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        ' Save writes a "CsArea" tag before Description, but reading starts at Description, so the
        ' caller must already have consumed that tag.
        Me.Description = br.ReadString
        Me.ShowBorder = br.ReadBoolean
        Me.Depth1 = br.ReadDouble
        Me.Depth2 = br.ReadDouble
        Me.Depth3 = br.ReadDouble
        Me.Depth4 = br.ReadDouble
        Me.Depth5 = br.ReadDouble
        ' This string is either the "Nothing" placeholder written by Save or the "CsFillMaterial"
        ' tag written by CsFillMaterial.Save. In the latter case the material's fields follow
        ' immediately.
        Dim Exists As String = br.ReadString
        If Exists <> "Nothing" Then
            Dim FillMaterial As New CsFillMaterial
            FillMaterial.Load(br, rev)
            Me.FillMaterial1 = FillMaterial
        End If
        Exists = br.ReadString
        If Exists <> "Nothing" Then
            Dim FillMaterial As New CsFillMaterial
            FillMaterial.Load(br, rev)
            Me.FillMaterial2 = FillMaterial
        End If
        Exists = br.ReadString
        If Exists <> "Nothing" Then
            Dim FillMaterial As New CsFillMaterial
            FillMaterial.Load(br, rev)
            Me.FillMaterial3 = FillMaterial
        End If
        Exists = br.ReadString
        If Exists <> "Nothing" Then
            Dim FillMaterial As New CsFillMaterial
            FillMaterial.Load(br, rev)
            Me.FillMaterial4 = FillMaterial
        End If
        Exists = br.ReadString
        If Exists <> "Nothing" Then
            Dim FillMaterial As New CsFillMaterial
            FillMaterial.Load(br, rev)
            Me.FillMaterial5 = FillMaterial
        End If
        ' Revisions up to 60 have no legend flags, so reading them there would misalign every
        ' following read.
        If rev > 60 Then
            Me.IncludeInLegend1 = br.ReadBoolean
            Me.IncludeInLegend2 = br.ReadBoolean
            Me.IncludeInLegend3 = br.ReadBoolean
            Me.IncludeInLegend4 = br.ReadBoolean
            Me.IncludeInLegend5 = br.ReadBoolean
        End If
    End Sub
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        ' Field order must match Load exactly: tag, description, border flag, five depths, five
        ' material blocks or placeholders, and five legend flags.
        bw.Write("CsArea")
        bw.Write(Me.Description)
        bw.Write(Me.ShowBorder)
        bw.Write(Me.Depth1)
        bw.Write(Me.Depth2)
        bw.Write(Me.Depth3)
        bw.Write(Me.Depth4)
        bw.Write(Me.Depth5)
        If Not Me.FillMaterial1 Is Nothing Then
            Me.FillMaterial1.Save(bw)
        Else
            bw.Write("Nothing")
        End If
        If Not Me.FillMaterial2 Is Nothing Then
            Me.FillMaterial2.Save(bw)
        Else
            bw.Write("Nothing")
        End If
        If Not Me.FillMaterial3 Is Nothing Then
            Me.FillMaterial3.Save(bw)
        Else
            bw.Write("Nothing")
        End If
        If Not Me.FillMaterial4 Is Nothing Then
            Me.FillMaterial4.Save(bw)
        Else
            bw.Write("Nothing")
        End If
        If Not Me.FillMaterial5 Is Nothing Then
            Me.FillMaterial5.Save(bw)
        Else
            bw.Write("Nothing")
        End If
        ' The legend flags are always written, which is why Load reads them for any rev above 60.
        bw.Write(Me.IncludeInLegend1)
        bw.Write(Me.IncludeInLegend2)
        bw.Write(Me.IncludeInLegend3)
        bw.Write(Me.IncludeInLegend4)
        bw.Write(Me.IncludeInLegend5)
    End Sub
    Friend Overloads Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)

    End Sub
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)

    End Sub


End Class
