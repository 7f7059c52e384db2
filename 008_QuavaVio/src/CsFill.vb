' Holds the fill settings of a drawing entity and turns them into WPF brushes. The fill can be
' none, solid, linear or radial gradient, hatch pattern, tiled image or inherited. The property
' setters only store values. Update reads those values and builds pBrush, the fill returned by
' FillBrush, and rBrush, an optional tiled texture returned by RenderBrush, so callers must run
' Update after changing settings. SaveFill and LoadFill move the settings through a revision-aware
' binary stream in one fixed order. LoadTemplate and SaveTemplate keep named presets in a
' FillTemplates table over the ADODB connection mConn. Clone and LoadFill call Update themselves;
' LoadTemplate does not.
Imports ADODB
Imports System.IO
Imports System.Runtime.InteropServices.Marshal

Public Class CsFill

    ''' <summary>
    ''' TemplateId, TemplateName and TemplateImage are set only by LoadTemplate, plus the new id
    ''' read back in SaveTemplate. Clone does not copy them and SaveFill does not write them. A
    ''' TemplateId of 0 makes SaveTemplate look up that id and add a new record when none exists.
    ''' </summary>
    Public TemplateId As Integer = 0
    Public TemplateName As String = ""
    Public TemplateImage As Drawing.Bitmap

    ''' <summary>
    ''' Update's hatch case uses this to reach the document's active sheet paper. Clone hands the
    ''' same reference to the copy.
    ''' </summary>
    Private pParentEntity As CsEntity

    ''' <summary>
    ''' Selects which brush Update builds and which fields DescriptionKey reports.
    ''' </summary>
    Private pType As CsFillType = CsFillType.None
    Private pSolidColor As Windows.Media.Color = Windows.Media.Colors.Black
    Private pGradiantColor1 As Windows.Media.Color = Windows.Media.Colors.Black
    Private pGradiantColor2 As Windows.Media.Color = Windows.Media.Colors.White
    Private pLinearGradiantAngle As Double = 0.0
    ''' <summary>
    ''' Relative coordinates in the 0 to 1 box; Update uses it as the radial gradient's origin, with
    ''' (0.5, 0.5) being the middle.
    ''' </summary>
    Private pRadialGradientCenter As New Windows.Point(0.5, 0.5)

    ''' <summary>
    ''' Used as the key into Hatches in Update. A name that lookup cannot resolve makes Update set
    ''' pBrush to Nothing.
    ''' </summary>
    Private pHatchName As String = "ANSI31"
    Private pHatchAngle As Double = 0.0
    Private pHatchScale As Double = 1.0
    Private pHatchColor As Windows.Media.Color = Windows.Media.Colors.Black
    Private pHatchBackgroundColor As Windows.Media.Color = Windows.Media.Colors.White
    ''' <summary>
    ''' Has no initializer, so it starts at 0.0 until it is set or loaded.
    ''' </summary>
    Private pHatchThickness As Double

    Private pImageCategory As String = ""
    Private pImageName As String = ""
    ''' <summary>
    ''' Decoded image for the Image fill type. SaveFill embeds it as PNG bytes, while templates
    ''' store only ImageCategory and ImageName and reload the file from disk.
    ''' </summary>
    Private pFillImage As Windows.Media.Imaging.BitmapImage
    ''' <summary>
    ''' Percentage; Update divides it by 100.0, so 100 gives brush opacity 1.0 and 50 gives 0.5.
    ''' </summary>
    Private pImageOpacity As Integer = 100
    Private pImageAngle As Double = 0.0
    Private pImageScale As Double = 1.0

    ''' <summary>
    ''' None makes Update skip building the texture overlay in rBrush.
    ''' </summary>
    Private pRenderType As CsFillRenderType = CsFillRenderType.None
    Private pRenderAngle As Double = 0.0
    Private pRenderScale As Double = 1.0

    ''' <summary>
    ''' Persisted only by SaveFill and LoadFill (revision 35 and later), not by the template table.
    ''' </summary>
    Private pHideEntityOutline As Boolean = False

#Region "Properties"
    Public Property ParentEntity() As CsEntity
        Get
            Return pParentEntity
        End Get
        Set(ByVal value As CsEntity)
            pParentEntity = value
        End Set
    End Property
    Public Property Type() As CsFillType
        Get
            Return pType
        End Get
        Set(ByVal value As CsFillType)
            pType = value
        End Set
    End Property
    ''' <summary>
    ''' Maps each CsFillType value to a display label. Assigning to TypeName sets the return value.
    ''' A value matching no case leaves tmp unassigned, so the property returns Nothing.
    ''' </summary>
    Public ReadOnly Property TypeName() As String
        Get
            Dim tmp As String

            Select Case pType
                Case CsFillType.None
                    tmp = "None"
                Case CsFillType.Solid
                    tmp = "Solid"
                Case CsFillType.LinearGradiant
                    tmp = "Linear Gradiant"
                Case CsFillType.RadialGradiant
                    tmp = "Radial Gradiant"
                Case CsFillType.Hatch
                    tmp = "Hatch"
                Case CsFillType.Image
                    tmp = "Image"
                Case CsFillType.Inherited
                    tmp = "Inherited"
            End Select

            TypeName = tmp
        End Get
    End Property
    Public Property SolidColor() As Windows.Media.Color
        Get
            Return pSolidColor
        End Get
        Set(ByVal value As Windows.Media.Color)
            pSolidColor = value
        End Set
    End Property
    Public Property LinearGradiantAngle() As Double
        Get
            Return pLinearGradiantAngle
        End Get
        Set(ByVal value As Double)
            pLinearGradiantAngle = value
        End Set
    End Property
    Public Property RadialGradientCenter() As Windows.Point
        Get
            Return pRadialGradientCenter
        End Get
        Set(ByVal value As Windows.Point)
            pRadialGradientCenter = value
        End Set
    End Property
    Public Property GradiantColor1() As Windows.Media.Color
        Get
            Return pGradiantColor1
        End Get
        Set(ByVal value As Windows.Media.Color)
            pGradiantColor1 = value
        End Set
    End Property
    Public Property GradiantColor2() As Windows.Media.Color
        Get
            Return pGradiantColor2
        End Get
        Set(ByVal value As Windows.Media.Color)
            pGradiantColor2 = value
        End Set
    End Property
    Public Property HatchName() As String
        Get
            Return pHatchName
        End Get
        Set(ByVal value As String)
            pHatchName = value
        End Set
    End Property
    Public Property HatchAngle() As Double
        Get
            Return pHatchAngle
        End Get
        Set(ByVal value As Double)
            pHatchAngle = value
        End Set
    End Property
    Public Property HatchScale() As Double
        Get
            Return pHatchScale
        End Get
        Set(ByVal value As Double)
            pHatchScale = value
        End Set
    End Property
    Public Property HatchColor() As Windows.Media.Color
        Get
            Return pHatchColor
        End Get
        Set(ByVal value As Windows.Media.Color)
            pHatchColor = value
        End Set
    End Property
    Public Property HatchBackgroundColor() As Windows.Media.Color
        Get
            Return pHatchBackgroundColor
        End Get
        Set(ByVal value As Windows.Media.Color)
            pHatchBackgroundColor = value
        End Set
    End Property
    Public Property HatchThickness() As Double
        Get
            Return pHatchThickness
        End Get
        Set(ByVal value As Double)
            pHatchThickness = value
        End Set
    End Property
    Public Property FillImage() As Windows.Media.Imaging.BitmapImage
        Get
            Return pFillImage
        End Get
        Set(ByVal value As Windows.Media.Imaging.BitmapImage)
            pFillImage = value
        End Set
    End Property
    Public Property ImageCategory() As String
        Get
            Return pImageCategory
        End Get
        Set(ByVal value As String)
            pImageCategory = value
        End Set
    End Property
    Public Property ImageName() As String
        Get
            Return pImageName
        End Get
        Set(ByVal value As String)
            pImageName = value
        End Set
    End Property
    Public Property ImageOpacity() As Integer
        Get
            Return pImageOpacity
        End Get
        Set(ByVal value As Integer)
            pImageOpacity = value
        End Set
    End Property
    Public Property ImageAngle() As Double
        Get
            Return pImageAngle
        End Get
        Set(ByVal value As Double)
            pImageAngle = value
        End Set
    End Property
    Public Property ImageScale() As Double
        Get
            Return pImageScale
        End Get
        Set(ByVal value As Double)
            pImageScale = value
        End Set
    End Property
    Public Property RenderType() As CsFillRenderType
        Get
            Return pRenderType
        End Get
        Set(ByVal value As CsFillRenderType)
            pRenderType = value
        End Set
    End Property
    Public Property RenderAngle() As Double
        Get
            Return pRenderAngle
        End Get
        Set(ByVal value As Double)
            pRenderAngle = value
        End Set
    End Property
    Public Property RenderScale() As Double
        Get
            Return pRenderScale
        End Get
        Set(ByVal value As Double)
            pRenderScale = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the texture brush from the last Update that had a render type and loaded its image
    ''' successfully. It is Nothing until that happens.
    ''' </summary>
    Public ReadOnly Property RenderBrush() As Windows.Media.Brush
        Get
            Return rBrush
        End Get
    End Property
    Public Property HideEntityOutline() As Boolean
        Get
            Return pHideEntityOutline
        End Get
        Set(ByVal value As Boolean)
            pHideEntityOutline = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a comma-separated key from the type label and the fields that matter for that type.
    ''' Colors use WPF's #AARRGGBB text form. For Hatch the name runs straight into the first color,
    ''' e.g. "Hatch,ANSI31#FF000000,#FFFFFFFF". None and Inherited return just the label plus a
    ''' trailing comma, e.g. "None,".
    ''' </summary>
    Public ReadOnly Property DescriptionKey() As String
        Get
            Dim tmp As String = TypeName & ","

            Select Case Type
                Case CsFillType.Solid
                    Return tmp & SolidColor.ToString
                Case CsFillType.LinearGradiant
                    Return tmp & GradiantColor1.ToString & "," & GradiantColor2.ToString
                Case CsFillType.RadialGradiant
                    Return tmp & GradiantColor1.ToString & "," & GradiantColor2.ToString
                Case CsFillType.Image
                    Return tmp & ImageCategory & "," & ImageName
                Case CsFillType.Hatch
                    Return tmp & HatchName & HatchColor.ToString & "," & HatchBackgroundColor.ToString
            End Select

            Return tmp
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Returns pBrush as last built by Update. Changing properties afterwards has no effect here
    ''' until Update runs again.
    ''' </summary>
    Public ReadOnly Property FillBrush() As Windows.Media.Brush
        Get
            Return pBrush
        End Get
    End Property
    ''' <summary>
    ''' For Solid and Inherited fills this returns a fresh brush whose alpha comes from SolidColor
    ''' and whose RGB comes from the override. None returns Nothing, and the other types return
    ''' pBrush unchanged.
    ''' </summary>
    Public ReadOnly Property FillBrush(ByVal SolidColorOverride As Windows.Media.Color) As Windows.Media.Brush
        Get
            Select Case Type
                Case CsFillType.None
                    Return Nothing
                Case CsFillType.Inherited
                    ' Equals compares all four channels, so only opaque white (#FFFFFFFF) keeps
                    ' white. A half-transparent white, alpha 128, still takes the override's RGB.
                    ' Example: SolidColor #80FF0000 with override blue gives #800000FF.
                    If Not SolidColor.Equals(Windows.Media.Colors.White) Then
                        Return New Windows.Media.SolidColorBrush(Windows.Media.Color.FromArgb(SolidColor.A, SolidColorOverride.R, SolidColorOverride.G, SolidColorOverride.B))
                    Else
                        Return New Windows.Media.SolidColorBrush(Windows.Media.Colors.White)
                    End If
                Case CsFillType.Solid
                    If Not SolidColor.Equals(Windows.Media.Colors.White) Then
                        Return New Windows.Media.SolidColorBrush(Windows.Media.Color.FromArgb(SolidColor.A, SolidColorOverride.R, SolidColorOverride.G, SolidColorOverride.B))
                    Else
                        Return New Windows.Media.SolidColorBrush(Windows.Media.Colors.White)
                    End If
                Case CsFillType.LinearGradiant
                    Return pBrush
                Case CsFillType.RadialGradiant
                    Return pBrush
                Case CsFillType.Hatch
                    Return pBrush
                Case CsFillType.Image
                    Return pBrush
            End Select
        End Get
    End Property

#Region "Load Save Functions"

    ''' <summary>
    ''' Copies every fill setting into a new instance and then calls Update, so the copy has its own
    ''' brushes. Because Update draws a random tile offset, the copy's rBrush can be offset
    ''' differently. Template fields are left at their defaults.
    ''' </summary>
    Public Function Clone() As CsFill
        Dim tmp As New CsFill

        ' The parent entity is shared by reference, not copied.
        tmp.ParentEntity = ParentEntity

        tmp.Type = Type
        tmp.SolidColor = SolidColor
        tmp.GradiantColor1 = GradiantColor1
        tmp.GradiantColor2 = GradiantColor2
        tmp.LinearGradiantAngle = LinearGradiantAngle
        tmp.RadialGradientCenter = RadialGradientCenter

        tmp.HatchName = HatchName
        tmp.HatchAngle = HatchAngle
        tmp.HatchScale = HatchScale
        tmp.HatchColor = HatchColor
        tmp.HatchBackgroundColor = HatchBackgroundColor
        tmp.HatchThickness = HatchThickness

        tmp.ImageCategory = ImageCategory
        tmp.ImageName = ImageName
        ' BitmapImage.Clone gives the copy its own image object; when there is no image the copy
        ' stays without one.
        If Not FillImage Is Nothing Then
            tmp.FillImage = FillImage.Clone
        Else
            tmp.FillImage = Nothing
        End If
        tmp.ImageOpacity = ImageOpacity
        tmp.ImageAngle = ImageAngle
        tmp.ImageScale = ImageScale

        tmp.RenderType = RenderType
        tmp.RenderAngle = RenderAngle
        tmp.RenderScale = RenderScale

        tmp.HideEntityOutline = HideEntityOutline
        ' Without this the copy's FillBrush and RenderBrush would stay Nothing.
        tmp.Update()

        Return tmp
    End Function
    ''' <summary>
    ''' Writes the fill in the order LoadFill reads it. The order is: type as Int32; three ARGB
    ''' colors as four bytes each; gradient angle; center X and Y; hatch name, angle and scale; two
    ''' hatch colors; thickness; image category and name; image byte count and PNG bytes; image
    ''' angle and scale; render type, angle and scale; outline flag. Reordering or inserting fields
    ''' breaks older readers unless LoadFill gets a matching revision check.
    ''' </summary>
    Friend Sub SaveFill(ByRef bw As BinaryWriter)

        bw.Write(CInt(Type))
        ' Bytes go out as A, R, G, B, the same order that Color.FromArgb takes them back in
        ' LoadFill.
        bw.Write(SolidColor.A)
        bw.Write(SolidColor.R)
        bw.Write(SolidColor.G)
        bw.Write(SolidColor.B)

        bw.Write(GradiantColor1.A)
        bw.Write(GradiantColor1.R)
        bw.Write(GradiantColor1.G)
        bw.Write(GradiantColor1.B)

        bw.Write(GradiantColor2.A)
        bw.Write(GradiantColor2.R)
        bw.Write(GradiantColor2.G)
        bw.Write(GradiantColor2.B)

        bw.Write(LinearGradiantAngle)
        bw.Write(RadialGradientCenter.X)
        bw.Write(RadialGradientCenter.Y)

        ' BinaryWriter prefixes strings with their length, which BinaryReader.ReadString in
        ' LoadFill relies on.
        bw.Write(HatchName)
        bw.Write(HatchAngle)
        bw.Write(HatchScale)

        bw.Write(HatchColor.A)
        bw.Write(HatchColor.R)
        bw.Write(HatchColor.G)
        bw.Write(HatchColor.B)

        bw.Write(HatchBackgroundColor.A)
        bw.Write(HatchBackgroundColor.R)
        bw.Write(HatchBackgroundColor.G)
        bw.Write(HatchBackgroundColor.B)

        bw.Write(HatchThickness)

        bw.Write(ImageCategory)
        bw.Write(ImageName)

        ' Image bytes are embedded only for the Image type. Any other type writes a zero length,
        ' even when FillImage is set.
        If Not FillImage Is Nothing And Type = CsFillType.Image Then
            Dim byteArray As Byte()
            Dim ms As New MemoryStream
            ' Re-encodes the image as PNG whatever its source format was, so the stream holds a
            ' self-contained copy rather than a file reference.
            Dim m As New System.Windows.Media.Imaging.PngBitmapEncoder

            Try
                m.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(FillImage))
                m.Save(ms)
                byteArray = ms.ToArray
                bw.Write(byteArray.Length)
                bw.Write(byteArray)
            Catch ex As Exception
                ' If encoding fails before anything is written, the zero length lets LoadFill skip
                ' the image and stay aligned with the fields that follow.
                bw.Write(0)
            End Try

        Else
            bw.Write(CInt(0))

        End If

        bw.Write(ImageAngle)
        bw.Write(ImageScale)

        bw.Write(CInt(RenderType))
        bw.Write(RenderAngle)
        bw.Write(RenderScale)

        bw.Write(HideEntityOutline)
    End Sub
    ''' <summary>
    ''' Reads the layout SaveFill writes. Each block added in a later file revision is read only
    ''' when rev is high enough, and skipped fields keep their current values, which are the field
    ''' defaults on a new instance. The stream order is fixed: the radial center, read only when rev
    ''' is above 33, still comes before the hatch block, which needs rev above 25. Ends by
    ''' rebuilding the brushes.
    ''' </summary>
    Friend Sub LoadFill(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Dim byteArray As Byte()
        Dim ms As New MemoryStream
        Dim byteArrayLength As Integer

        ' The Int32 is converted implicitly to CsFillType. The same happens for RenderType further
        ' down.
        Type = br.ReadInt32

        ' VB evaluates arguments left to right, so the four ReadByte calls consume A, R, G, B in
        ' the order SaveFill wrote them.
        SolidColor = Windows.Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
        GradiantColor1 = Windows.Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
        GradiantColor2 = Windows.Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
        LinearGradiantAngle = br.ReadDouble

        If rev > 33 Then
            RadialGradientCenter = New Windows.Point(br.ReadDouble, br.ReadDouble)
        End If

        If rev > 25 Then
            HatchName = br.ReadString
            HatchAngle = br.ReadDouble
            HatchScale = br.ReadDouble
            HatchColor = Windows.Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
            HatchBackgroundColor = Windows.Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
            HatchThickness = br.ReadDouble
        End If

        If rev > 53 Then
            ImageCategory = br.ReadString
            ImageName = br.ReadString

            byteArrayLength = br.ReadInt32

            ' A zero length means no image was stored, and FillImage keeps whatever it held
            ' before.
            If byteArrayLength > 0 Then
                ms = New MemoryStream
                ' The bytes are read before decoding, so a decode failure below still leaves the
                ' reader at the next field.
                byteArray = br.ReadBytes(byteArrayLength)
                ms = New MemoryStream(byteArray)

                Try
                    FillImage = New Windows.Media.Imaging.BitmapImage
                    FillImage.BeginInit()
                    FillImage.UriSource = Nothing
                    FillImage.StreamSource = ms
                    FillImage.EndInit()
                Catch ex As Exception
                    ' Shows a message box and carries on without the image, so the rest of the
                    ' fill still loads.
                    MsgBox("Error loading fill image:  " & ex.Message)
                    FillImage = Nothing
                End Try
            End If

            ImageAngle = br.ReadDouble
            ImageScale = br.ReadDouble
        End If

        If rev > 27 Then
            RenderType = br.ReadInt32
            RenderAngle = br.ReadDouble
            RenderScale = br.ReadDouble
        End If

        If rev > 34 Then
            HideEntityOutline = br.ReadBoolean
        End If

        ' Rebuilds pBrush and rBrush from the values just read.
        Update()
    End Sub

    ''' <summary>
    ''' Fills this instance from the FillTemplates row with the given id and returns True, or
    ''' returns False and changes nothing when there is no such row. A non-numeric ID makes CInt
    ''' throw before the query runs. Properties without a column read here (hatch thickness, radial
    ''' center, image opacity, outline flag) keep their current values. Brushes are not rebuilt, so
    ''' callers must run Update before using FillBrush or RenderBrush.
    ''' </summary>
    Public Function LoadTemplate(ByVal ID As String) As Boolean
        Dim Sql As String
        Dim rs As New Recordset
        Dim zs As New Recordset

        Sql = "SELECT * FROM FillTemplates WHERE TemplateId = " & CInt(ID)

        rs.Open(Sql, mConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' A recordset with neither EOF nor BOF set has a current row, so the template exists.
        If Not rs.EOF And Not rs.BOF Then
            TemplateId = CInt(ID)
            TemplateName = rs.Fields("TemplateName").Value
            Type = CInt(rs.Fields("FillType").Value)
            SolidColor = convStringToMediaColor(rs.Fields("FillSolidColor").Value)
            GradiantColor1 = convStringToMediaColor(rs.Fields("FillGradiantColor1").Value)
            GradiantColor2 = convStringToMediaColor(rs.Fields("FillGradiantColor2").Value)
            LinearGradiantAngle = rs.Fields("FillLinearGradiantAngle").Value

            HatchName = rs.Fields("FillHatchName").Value
            HatchAngle = rs.Fields("FillHatchAngle").Value
            HatchScale = rs.Fields("FillHatchScale").Value
            HatchColor = convStringToMediaColor(rs.Fields("FillHatchColor").Value)
            HatchBackgroundColor = convStringToMediaColor(rs.Fields("FillHatchBackgroundColor").Value)

            ImageCategory = rs.Fields("FillImageCategory").Value
            ImageName = rs.Fields("FillImageName").Value
            ImageAngle = rs.Fields("FillImageAngle").Value
            ImageScale = rs.Fields("FillImageScale").Value

            RenderType = CInt(rs.Fields("FillRenderType").Value)
            RenderAngle = rs.Fields("FillRenderAngle").Value
            RenderScale = rs.Fields("FillRenderScale").Value

            Try
                ' A template picture that cannot be loaded leaves TemplateImage as Nothing without
                ' failing the load.
                TemplateImage = loadImageFromField(rs.Fields("TemplateImage"))
            Catch ex As Exception
                TemplateImage = Nothing
            End Try

            ' Only the Image type pulls its picture, from data\fills\<category>\<name> under the
            ' application path. A missing or unreadable file leaves FillImage as Nothing, and
            ' Update then gives no brush.
            If Type = CsFillType.Image And ImageName <> "" Then
                Try
                    FillImage = New Windows.Media.Imaging.BitmapImage(New Uri(csApp.Path & "\data\fills\" & ImageCategory & "\" & ImageName))
                Catch ex As Exception
                    FillImage = Nothing
                End Try
            End If

            rs.Close()
            Return True
        End If

        rs.Close()
        Return False
    End Function
    ''' <summary>
    ''' Writes this fill to the FillTemplates row matching TemplateId, or to a new row when none
    ''' matches. It opens a keyset, optimistic-lock recordset so the row can be edited in place.
    ''' FillImage itself is not written; LoadTemplate later reloads it from ImageCategory and
    ''' ImageName.
    ''' </summary>
    Public Sub SaveTemplate()
        Dim Sql As String
        Dim rs As New Recordset
        Dim NewRecord As Boolean

        Sql = "SELECT * FROM FillTemplates WHERE TemplateId = " & TemplateId

        rs.Open(Sql, mConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        ' Both EOF and BOF set means the query returned no rows, so a new record is started.
        If rs.EOF And rs.BOF Then
            rs.AddNew()
            NewRecord = True
        End If
        rs.Fields("TemplateName").Value = TemplateName
        saveImageToField(TemplateImage, rs.Fields("TemplateImage"))
        rs.Fields("FillType").Value = CInt(Type)
        rs.Fields("FillSolidColor").Value = convColorToString(SolidColor)
        rs.Fields("FillGradiantColor1").Value = convColorToString(GradiantColor1)
        rs.Fields("FillGradiantColor2").Value = convColorToString(GradiantColor2)
        rs.Fields("FillLinearGradiantAngle").Value = LinearGradiantAngle

        rs.Fields("FillHatchName").Value = HatchName
        rs.Fields("FillHatchAngle").Value = HatchAngle
        rs.Fields("FillHatchScale").Value = HatchScale
        rs.Fields("FillHatchColor").Value = convColorToString(HatchColor)
        rs.Fields("FillHatchBackgroundColor").Value = convColorToString(HatchBackgroundColor)

        rs.Fields("FillImageCategory").Value = ImageCategory
        rs.Fields("FillImageName").Value = ImageName
        rs.Fields("FillImageAngle").Value = ImageAngle
        rs.Fields("FillImageScale").Value = ImageScale

        rs.Fields("FillRenderType").Value = RenderType
        rs.Fields("FillRenderAngle").Value = RenderAngle
        rs.Fields("FillRenderScale").Value = RenderScale

        rs.Update()

        ' For a new record, the id the row holds after Update is copied back, so a later
        ' SaveTemplate edits that row instead of adding another.
        If NewRecord Then TemplateId = rs.Fields("TemplateId").Value

        rs.Close()
    End Sub
#End Region

    'Brush which can be used for any entity objects
    Private pBrush As Windows.Media.Brush
    'Used if we are rendering
    Private rBrush As Windows.Media.ImageBrush

    ''' <summary>
    ''' Rebuilds pBrush from Type and the matching settings, then, unless RenderType is None,
    ''' rebuilds rBrush as a tiled texture. The Hatch and Image cases exit early on failure. That
    ''' leaves pBrush as they set it, or as it was when no paper is found, and skips the texture
    ''' step.
    ''' </summary>
    Public Sub Update()
        'Create a brush object based On our current fill type
        Select Case Type
            Case CsFillType.None
                pBrush = Nothing
            Case CsFillType.Inherited
                pBrush = New Windows.Media.SolidColorBrush(Windows.Media.Colors.Black)
            Case CsFillType.Solid
                pBrush = New Windows.Media.SolidColorBrush(SolidColor)
            Case CsFillType.LinearGradiant
                ' The angle passed to the constructor is unused because StartPoint and EndPoint
                ' are overwritten below. The default relative mapping puts (0,0) and (1,1) at the
                ' corners of the filled shape's bounding box.
                Dim tmp As New Windows.Media.LinearGradientBrush(GradiantColor1, GradiantColor2, 0.0)
                Dim tmpPoint0 As Windows.Point
                Dim tmpPoint1 As Windows.Point
                Dim tmpPoint2 As Windows.Point
                Dim tmpDist As Double
                Dim StartPoint As Windows.Point
                Dim EndPoint As Windows.Point

                'Right
                If LinearGradiantAngle >= 0 And LinearGradiantAngle <= 90 Then
                    'Set the center of the starting line
                    tmpPoint0 = New Windows.Point(0.0, 0.0)
                    'Find two points 2 units away from the start center point, at 90 degree to the gradiant angle
                    'Draw a line at 90 degrees to the appropriate fill angle and extend it to the maximum of the box
                    tmpPoint1 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle - 90)
                    tmpPoint2 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle + 90)
                    ' Each branch starts at one corner of the unit box and measures toward the
                    ' opposite corner. Here it starts at (0,0) and measures toward (1,1), so the
                    ' gradient reaches that far along the angle.
                    tmpDist = nearestPointDistance(New Windows.Point(1.0, 1.0), tmpPoint1, tmpPoint2)
                    'Figure the start and end points
                    StartPoint = tmpPoint0
                    EndPoint = getPointPolar(StartPoint, tmpDist, LinearGradiantAngle)
                    'Top Right
                ElseIf LinearGradiantAngle > 90 And LinearGradiantAngle <= 180 Then
                    'Set the center of the starting line
                    tmpPoint0 = New Windows.Point(1.0, 0.0)
                    'Find two points 2 units away from the start center point, at 90 degree to the gradiant angle
                    'Draw a line at 90 degrees to the appropriate fill angle and extend it to the maximum of the box
                    tmpPoint1 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle - 90)
                    tmpPoint2 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle + 90)
                    tmpDist = nearestPointDistance(New Windows.Point(0.0, 1.0), tmpPoint1, tmpPoint2)
                    'Figure the start and end points
                    StartPoint = tmpPoint0
                    EndPoint = getPointPolar(StartPoint, tmpDist, LinearGradiantAngle)
                    'Top left
                ElseIf LinearGradiantAngle > 180 And LinearGradiantAngle <= 270 Then
                    'Set the center of the starting line
                    tmpPoint0 = New Windows.Point(1.0, 1.0)
                    'Find two points 2 units away from the start center point, at 90 degree to the gradiant angle
                    'Draw a line at 90 degrees to the appropriate fill angle and extend it to the maximum of the box
                    tmpPoint1 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle - 90)
                    tmpPoint2 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle + 90)
                    tmpDist = nearestPointDistance(New Windows.Point(0.0, 0.0), tmpPoint1, tmpPoint2)
                    'Figure the start and end points
                    StartPoint = tmpPoint0
                    EndPoint = getPointPolar(StartPoint, tmpDist, LinearGradiantAngle)
                    'Bottom left
                ElseIf LinearGradiantAngle > 270 And LinearGradiantAngle < 360 Then
                    'Set the center of the starting line
                    tmpPoint0 = New Windows.Point(0.0, 1.0)
                    'Find two points 2 units away from the start center point, at 90 degree to the gradiant angle
                    'Draw a line at 90 degrees to the appropriate fill angle and extend it to the maximum of the box
                    tmpPoint1 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle - 90)
                    tmpPoint2 = getPointPolar(tmpPoint0, 2.0, LinearGradiantAngle + 90)
                    tmpDist = nearestPointDistance(New Windows.Point(1.0, 0.0), tmpPoint1, tmpPoint2)
                    'Figure the start and end points
                    StartPoint = tmpPoint0
                    EndPoint = getPointPolar(StartPoint, tmpDist, LinearGradiantAngle)
                End If

                ' An angle below 0 or at or above 360 matches no branch, so both points keep their
                ' default (0,0).
                tmp.StartPoint = StartPoint
                tmp.EndPoint = EndPoint

                pBrush = tmp
            Case CsFillType.RadialGradiant
                Dim tmp As New Windows.Media.RadialGradientBrush(GradiantColor1, GradiantColor2)
                ' Center (0.5, 0.5) with radius 1.0 is relative to the bounding box, and the
                ' corners lie about 0.707 from the center. The gradient therefore reaches only
                ' about 71 percent of the way to GradiantColor2 at the corners. Pad would fill
                ' anything beyond the radius with GradiantColor2.
                tmp.MappingMode = Windows.Media.BrushMappingMode.RelativeToBoundingBox
                tmp.Center = New Windows.Point(0.5, 0.5)
                tmp.GradientOrigin = RadialGradientCenter
                tmp.SpreadMethod = Windows.Media.GradientSpreadMethod.Pad
                tmp.RadiusX = 1.0
                tmp.RadiusY = 1.0

                pBrush = tmp
            Case CsFillType.Hatch
                Dim tmp As New Windows.Media.ImageBrush
                Dim tmpTranforms As New Windows.Media.TransformGroup
                Dim rotation As New Windows.Media.RotateTransform(HatchAngle)
                Dim scaleTransform As New Windows.Media.ScaleTransform(HatchScale, HatchScale)
                Dim tmpImage As Windows.Media.Imaging.RenderTargetBitmap
                Dim tmpScale As Double
                Dim tmpPixels As Integer
                Dim tmpMaxPixels As Integer = 100

                Dim tmpPaper As CsPaper
                ' The paper scale comes from the parent's document or, with no parent, the active
                ' document. With neither, a message box is shown and the sub exits with pBrush
                ' unchanged.
                If Not ParentEntity Is Nothing Then
                    tmpPaper = ParentEntity.Document.ActiveSheet.Paper
                Else
                    If Not csApp.ActiveDocument Is Nothing Then
                        tmpPaper = csApp.ActiveDocument.ActiveSheet.Paper
                    Else
                        MsgBox("Fill Error:  Unable to calculate fill")
                        Exit Sub
                    End If
                End If

                ' Sets the pixel cap for the hatch tile; a setting matching none of these cases
                ' keeps the cap at 100.
                Select Case csApp.Settings.PrintHatchResolution
                    Case CsPrintHatchResolution.Low
                        tmpMaxPixels = 150
                    Case CsPrintHatchResolution.Medium
                        tmpMaxPixels = 300
                    Case CsPrintHatchResolution.High
                        tmpMaxPixels = 600
                End Select

                ' tmpScale is drawing units per output unit of the paper scale. Millimetre output
                ' is first converted to inches so both branches give units per inch.
                If tmpPaper.PaperUnits = CsPaperUnits.Inches Then
                    tmpScale = (tmpPaper.PaperScaleUnits / tmpPaper.PaperScaleOutput)
                Else
                    tmpScale = (tmpPaper.PaperScaleUnits / convMmToInches(tmpPaper.PaperScaleOutput))
                End If
                Try
                    ' Example: paper scale 48 units to 1 inch gives tmpScale 48; with HatchScale 1
                    ' and Medium (300) this is 1/48*300 = 6.25, which rounds to 6 pixels. A zero
                    ' tmpScale gives an infinite or NaN quotient, which makes CInt overflow, so
                    ' the catch falls back to the full cap.
                    tmpPixels = CInt(HatchScale / tmpScale * tmpMaxPixels)
                Catch ex As Exception
                    tmpPixels = tmpMaxPixels
                End Try

                ' CInt rounds values under 0.5 to 0, and a zero-size bitmap cannot be created, so
                ' the tile is kept at least 1 pixel. Large scales are capped at tmpMaxPixels.
                If tmpPixels = 0 Then tmpPixels = 1
                If tmpPixels > tmpMaxPixels Then tmpPixels = tmpMaxPixels

                Dim tmpHatch As CsHatchPattern
                Try
                    ' The shared pattern from Hatches is cloned before being restyled, so other
                    ' fills using the same name are untouched. An unknown name or a failing Update
                    ' lands in the catch and leaves no brush.
                    tmpHatch = Hatches(HatchName).Clone()
                    tmpHatch.HatchScale = HatchScale
                    tmpHatch.HatchColor = HatchColor
                    tmpHatch.HatchBackgroundColor = HatchBackgroundColor
                    tmpHatch.HatchThickness = HatchThickness
                    tmpHatch.Update()
                Catch ex As Exception
                    pBrush = Nothing
                    Exit Sub
                End Try

                ' Transforms in a TransformGroup apply in insertion order, so the tile is scaled
                ' first and then rotated about the origin.
                tmpTranforms.Children.Add(scaleTransform)
                tmpTranforms.Children.Add(rotation)

                ' Setting the DPI to 96 times the pixel count makes the bitmap exactly 1 by 1
                ' device-independent unit at any resolution. For example, 6 pixels at 576 DPI is
                ' 1/96 inch, which is 1 unit. That matches the 1 by 1 Viewbox and Viewport below,
                ' so resolution changes only detail, not tile size.
                tmpImage = New Windows.Media.Imaging.RenderTargetBitmap(tmpPixels, tmpPixels, tmpPixels * 96, tmpPixels * 96, System.Windows.Media.PixelFormats.Pbgra32)
                tmpImage.Render(tmpHatch.HatchVisual)

                tmp.ImageSource = tmpImage
                tmp.ViewboxUnits = Windows.Media.BrushMappingMode.Absolute
                tmp.Viewbox = New Windows.Rect(0.0, 0.0, 1.0, 1.0)
                tmp.ViewportUnits = Windows.Media.BrushMappingMode.Absolute
                tmp.Viewport = New Windows.Rect(0.0, 0.0, 1.0, 1.0)
                tmp.TileMode = Windows.Media.TileMode.Tile
                tmp.Stretch = Windows.Media.Stretch.Fill
                ' After the transform, one tile covers HatchScale drawing units per side, rotated
                ' by HatchAngle.
                tmp.Transform = tmpTranforms

                pBrush = tmp

            Case CsFillType.Image
                Dim tmp As New Windows.Media.ImageBrush
                Dim tmpTranforms As New Windows.Media.TransformGroup

                ' With no image there is nothing to tile, so the brush is cleared and the render
                ' texture step is skipped too.
                If Not FillImage Is Nothing Then
                    tmp.ImageSource = FillImage
                Else
                    pBrush = Nothing
                    Exit Sub
                End If

                Dim rotation As New Windows.Media.RotateTransform(ImageAngle)
                Dim scaleTransform As Windows.Media.ScaleTransform
                ' Dividing by the larger side makes that side exactly ImageScale units long while
                ' keeping the aspect ratio. Example: a 200 by 100 image with ImageScale 12 gives a
                ' factor of 0.06, so each tile is 12 by 6 units.
                If FillImage.Width >= FillImage.Height Then
                    scaleTransform = New Windows.Media.ScaleTransform(ImageScale / FillImage.Width, ImageScale / FillImage.Width)
                Else
                    scaleTransform = New Windows.Media.ScaleTransform(ImageScale / FillImage.Height, ImageScale / FillImage.Height)
                End If

                tmpTranforms.Children.Add(scaleTransform)
                tmpTranforms.Children.Add(rotation)

                tmp.ViewboxUnits = Windows.Media.BrushMappingMode.Absolute
                tmp.Viewbox = New Windows.Rect(0.0, 0.0, FillImage.Width, FillImage.Height)
                tmp.ViewportUnits = Windows.Media.BrushMappingMode.Absolute
                tmp.Viewport = New Windows.Rect(0.0, 0.0, FillImage.Width, FillImage.Height)
                tmp.TileMode = Windows.Media.TileMode.Tile
                tmp.Stretch = Windows.Media.Stretch.Fill
                tmp.Transform = tmpTranforms
                tmp.Opacity = ImageOpacity / 100.0

                pBrush = tmp
        End Select

        'Create a brush object based On our current fill type
        If RenderType = CsFillRenderType.None Then Exit Sub

        ' When RenderType is None the sub has already exited, and rBrush keeps whatever an earlier
        ' Update built.
        Dim tmpI As New Windows.Media.Imaging.BitmapImage
        Dim tmpT As New Windows.Media.TransformGroup

        Try
            tmpI.BeginInit()

            ' A render type with no case here leaves tmpI without a source. EndInit then throws,
            ' and the empty catch leaves rBrush unchanged.
            Select Case RenderType
                Case CsFillRenderType.PencilLight
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\pencil_light.png")
                Case CsFillRenderType.PencilMedium
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\pencil_medium.png")
                Case CsFillRenderType.PencilHeavy
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\pencil_heavy.png")
                Case CsFillRenderType.WaterColorLight
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\watercolor_light.png")
                Case CsFillRenderType.WaterColorMedium
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\watercolor_medium.png")
                Case CsFillRenderType.WaterColorHeavy
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\watercolor_heavy.png")
                Case CsFillRenderType.RoughSoft
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\rough_soft.png")
                Case CsFillRenderType.RoughHard
                    tmpI.UriSource = New Uri(csApp.Path & "\data\render\rough_hard.png")
            End Select

            tmpI.EndInit()

            rBrush = New Windows.Media.ImageBrush(tmpI)
            ' Viewbox and Viewport both equal the image's own size with Stretch None, so each tile
            ' is the image at its natural size before the transform.
            rBrush.Viewbox = New Windows.Rect(0.0, 0.0, tmpI.Width, tmpI.Height)
            rBrush.ViewboxUnits = Windows.Media.BrushMappingMode.Absolute
            rBrush.Viewport = New Windows.Rect(0.0, 0.0, tmpI.Width, tmpI.Height)
            rBrush.ViewportUnits = Windows.Media.BrushMappingMode.Absolute
            rBrush.Stretch = Windows.Media.Stretch.None
            rBrush.TileMode = Windows.Media.TileMode.Tile

            ' The negative Y factor flips the texture vertically. Both factors scale with
            ' RenderScale, e.g. RenderScale 2 doubles the tile size.
            Dim tmpScale As New Windows.Media.ScaleTransform(convFeetToUnits(baseRenderScale) * RenderScale, -convFeetToUnits(baseRenderScale) * RenderScale)
            ' Rnd returns values from 0 up to but not including 1, so each Update shifts the
            ' tiling by a random 0 to under 50 units on each axis. The same settings can therefore
            ' give differently placed textures.
            Dim tmpTranslate As New Windows.Media.TranslateTransform(Rnd() * 50, Rnd() * 50)
            Dim tmpRotate As New Windows.Media.RotateTransform(RenderAngle)

            tmpT.Children.Add(tmpScale)
            tmpT.Children.Add(tmpTranslate)
            tmpT.Children.Add(tmpRotate)

            rBrush.Transform = tmpT
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same two brushes in a different way. The linear gradient uses the constructor's
    ''' angle directly. The radial gradient uses RadialGradientCenter as both center and origin. The
    ''' hatch is a VisualBrush over the pattern's live visual instead of a rendered bitmap. There is
    ''' no Image case, so an Image fill leaves pBrush unchanged. Only the pencil and watercolor
    ''' types set a texture source here, and with no Try in this sub, a failing texture load throws
    ''' to the caller.
    ''' </summary>
    Public Sub Update_OldVisualBrushMethod()
        'Create a brush object based On our current fill type
        Select Case Type
            Case CsFillType.None
                pBrush = Nothing
            Case CsFillType.Inherited
                pBrush = New Windows.Media.SolidColorBrush(Windows.Media.Colors.Black)
            Case CsFillType.Solid
                pBrush = New Windows.Media.SolidColorBrush(SolidColor)
            Case CsFillType.LinearGradiant
                pBrush = New Windows.Media.LinearGradientBrush(GradiantColor1, GradiantColor2, LinearGradiantAngle)
            Case CsFillType.RadialGradiant
                Dim tmp As New Windows.Media.RadialGradientBrush(GradiantColor1, GradiantColor2)
                tmp.Center = RadialGradientCenter
                tmp.GradientOrigin = RadialGradientCenter
                pBrush = tmp
            Case CsFillType.Hatch
                ' A VisualBrush draws HatchVisual directly each time, so no paper scale or print
                ' resolution is needed to size a bitmap.
                Dim tmp As New Windows.Media.VisualBrush
                Dim tmpTranforms As New Windows.Media.TransformGroup
                Dim rotation As New Windows.Media.RotateTransform(HatchAngle)
                Dim scaleTransform As New Windows.Media.ScaleTransform(HatchScale, HatchScale)


                Dim tmpHatch As CsHatchPattern
                Try
                    tmpHatch = Hatches(HatchName).Clone
                    tmpHatch.HatchScale = HatchScale
                    tmpHatch.HatchColor = HatchColor
                    tmpHatch.HatchBackgroundColor = HatchBackgroundColor
                    tmpHatch.HatchThickness = HatchThickness
                    tmpHatch.Update()
                Catch ex As Exception
                    pBrush = Nothing
                    Exit Sub
                End Try

                tmpTranforms.Children.Add(scaleTransform)
                tmpTranforms.Children.Add(rotation)

                ' The Viewbox and Viewport are both 1 by 1 unit, so one copy of the hatch visual
                ' fills each unit tile before the scale and rotation apply.
                tmp.Visual = tmpHatch.HatchVisual
                tmp.ViewboxUnits = Windows.Media.BrushMappingMode.Absolute
                tmp.Viewbox = New Windows.Rect(0.0, 0.0, 1.0, 1.0)
                tmp.ViewportUnits = Windows.Media.BrushMappingMode.Absolute
                tmp.Viewport = New Windows.Rect(0.0, 0.0, 1.0, 1.0)
                tmp.TileMode = Windows.Media.TileMode.Tile
                tmp.Stretch = Windows.Media.Stretch.Fill
                tmp.Transform = tmpTranforms

                pBrush = tmp
        End Select

        'Create a brush object based On our current fill type
        If RenderType = CsFillRenderType.None Then Exit Sub

        Dim tmpI As New Windows.Media.Imaging.BitmapImage
        Dim tmpT As New Windows.Media.TransformGroup

        ' Unlike Update, this part has no Try, so a missing texture file or an unhandled render
        ' type raises an exception out of this sub.
        tmpI.BeginInit()

        Select Case RenderType
            Case CsFillRenderType.PencilLight
                tmpI.UriSource = New Uri(csApp.Path & "\data\render\pencil_light.png")
            Case CsFillRenderType.PencilMedium
                tmpI.UriSource = New Uri(csApp.Path & "\data\render\pencil_medium.png")
            Case CsFillRenderType.PencilHeavy
                tmpI.UriSource = New Uri(csApp.Path & "\data\render\pencil_heavy.png")
            Case CsFillRenderType.WaterColorLight
                tmpI.UriSource = New Uri(csApp.Path & "\data\render\watercolor_light.png")
            Case CsFillRenderType.WaterColorMedium
                tmpI.UriSource = New Uri(csApp.Path & "\data\render\watercolor_medium.png")
            Case CsFillRenderType.WaterColorHeavy
                tmpI.UriSource = New Uri(csApp.Path & "\data\render\watercolor_heavy.png")
        End Select

        tmpI.EndInit()

        rBrush = New Windows.Media.ImageBrush(tmpI)
        rBrush.Viewbox = New Windows.Rect(0.0, 0.0, tmpI.Width, tmpI.Height)
        rBrush.ViewboxUnits = Windows.Media.BrushMappingMode.Absolute
        rBrush.Viewport = New Windows.Rect(0.0, 0.0, tmpI.Width, tmpI.Height)
        rBrush.ViewportUnits = Windows.Media.BrushMappingMode.Absolute
        rBrush.Stretch = Windows.Media.Stretch.None
        rBrush.TileMode = Windows.Media.TileMode.Tile

        Dim tmpScale As New Windows.Media.ScaleTransform(convFeetToUnits(baseRenderScale) * RenderScale, -convFeetToUnits(baseRenderScale) * RenderScale)
        Dim tmpTranslate As New Windows.Media.TranslateTransform(Rnd() * 50, Rnd() * 50)
        Dim tmpRotate As New Windows.Media.RotateTransform(RenderAngle)

        tmpT.Children.Add(tmpScale)
        tmpT.Children.Add(tmpTranslate)
        tmpT.Children.Add(tmpRotate)

        rBrush.Transform = tmpT
    End Sub

End Class
