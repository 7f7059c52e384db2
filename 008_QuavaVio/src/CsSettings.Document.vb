Imports System.Windows.Media.Imaging
Imports Color = System.Windows.Media.Color
Imports Point = System.Windows.Point

Partial Public Class CsSettings

    ''' <summary>
    ''' Every setter in this class works the same way. It first stores the value, then adds the
    ''' setting's key to changedProperties unless cancelChangedPropertiesEvent is True. With the
    ''' flag set, values change but stay unmarked. The key is added on every assignment, even when
    ''' the new value equals the old one. Each key string is typed by hand and matches the property
    ''' name, so rename both together.
    ''' </summary>
    Public Property WireAutoColor(index As Integer) As Color
        Get
            ' The index is passed straight to pWireAutoColor with no range check here.
            Return pWireAutoColor(index)
        End Get
        Set(value As Color)
            ' The element is stored before anything is recorded. If this indexed assignment
            ' throws, the keys below are never added.
            pWireAutoColor(index) = value
            ' The flag is read again on every assignment, not once. A caller can set
            ' cancelChangedPropertiesEvent, assign several settings and then clear it, and only
            ' the assignments made while it is False are recorded. Writing "= False" tests the
            ' same thing as Not cancelChangedPropertiesEvent.
            If cancelChangedPropertiesEvent = False Then
                ' The key carries the index, so each slot is marked on its own. For example, index
                ' 2 adds "WireAutoColor2-R", "WireAutoColor2-G" and "WireAutoColor2-B". A change
                ' to slot 2 never marks slot 0 or slot 1.
                changedProperties.Add("WireAutoColor" & index & "-R")
                ' The index is an Integer, and the & operator turns it into its decimal text, so
                ' index 12 gives "WireAutoColor12-G". The dash straight after the digits keeps
                ' slot 1 and slot 12 apart, because "WireAutoColor1-G" and "WireAutoColor12-G"
                ' never match.
                changedProperties.Add("WireAutoColor" & index & "-G")
                ' The keys go in the fixed order R, G, B, the same order every three-channel Color
                ' setting in this file uses. A slot's alpha is stored with the element but has no
                ' key of its own.
                changedProperties.Add("WireAutoColor" & index & "-B")
            End If
        End Set
    End Property

#Region "Document Settings"

#Region "Wire"
    ''' <summary>
    ''' A VB property with no access modifier is Public, so this and WireLeaderColor are as
    ''' reachable as the Public properties around them. The label and leader colors are independent
    ''' settings, and assigning one leaves the other's field and keys untouched.
    ''' </summary>
    Property WireLabelColor As Color
        Get
            ' The getter only returns the stored field and adds nothing to changedProperties, so
            ' code that reads a setting never marks it. Only the Set block records.
            Return _WireLabelColor
        End Get
        Set(value As Color)
            ' Color is the WPF System.Windows.Media.Color structure, so the getter returns a copy.
            ' To change one channel, assign a whole new Color; only then does the setter run and
            ' record the keys.
            _WireLabelColor = value
            ' A Color setting is recorded as three keys, one per channel, with the suffixes -R, -G
            ' and -B. All three are added together even if only one channel differs. No -A key is
            ' added.
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("WireLabelColor-R")
                changedProperties.Add("WireLabelColor-G")
                changedProperties.Add("WireLabelColor-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This one is also Public by default. It follows the WireLabelColor pattern with its own
    ''' "WireLeaderColor" prefix, so the leader color is marked separately from the label color.
    ''' </summary>
    Property WireLeaderColor As Color
        Get
            Return _WireLeaderColor
        End Get
        Set(value As Color)
            ' As in every setter here, the field is written before the flag is checked, so the
            ' stored value changes whether or not the keys are recorded.
            _WireLeaderColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("WireLeaderColor-R")
                changedProperties.Add("WireLeaderColor-G")
                changedProperties.Add("WireLeaderColor-B")
            End If
        End Set
    End Property
#End Region


#Region "Drainage"
    'DRAINAGE PIPE
    ''' <summary>
    ''' Manufacturer and part are recorded separately, so setting one leaves the other's stored
    ''' value and key untouched.
    ''' </summary>
    Public Property LastDrainageEquipmentManufacturer As String
        Get
            ' Returns the text exactly as it was last assigned, including Nothing or an empty
            ' string if that is what was set.
            Return _LastDrainageEquipmentManufacturer
        End Get
        Set(value As String)
            ' The text is kept as given, with no trimming or case change, so a value with trailing
            ' spaces is stored and marked as a different value from the same text without them.
            _LastDrainageEquipmentManufacturer = value
            ' String settings accept Nothing and the empty string without a check, and either one
            ' is stored and marked like any other value.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainageEquipmentManufacturer")
        End Set
    End Property

    ''' <summary>
    ''' The key "LastDrainageEquipment" is the start of "LastDrainageEquipmentManufacturer", so the
    ''' two keys can only be told apart by comparing whole strings.
    ''' </summary>
    Public Property LastDrainageEquipment As String
        Get
            Return _LastDrainageEquipment
        End Get
        Set(value As String)
            _LastDrainageEquipment = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainageEquipment")
        End Set
    End Property

    ''' <summary>
    ''' Linear drain manufacturer and part form another pair of separate settings. As with the
    ''' equipment pair, the part key "LastDrainageLinearDrain" is the start of the manufacturer key.
    ''' </summary>
    Public Property LastDrainageLinearDrainManufacturer As String
        Get
            Return _LastDrainageLinearDrainManufacturer
        End Get
        Set(value As String)
            _LastDrainageLinearDrainManufacturer = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainageLinearDrainManufacturer")
        End Set
    End Property

    Public Property LastDrainageLinearDrain As String
        Get
            Return _LastDrainageLinearDrain
        End Get
        Set(value As String)
            _LastDrainageLinearDrain = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainageLinearDrain")
        End Set
    End Property

    ''' <summary>
    ''' Pipe manufacturer and pipe are the third such pair, and "LastDrainagePipe" is likewise the
    ''' start of "LastDrainagePipeManufacturer".
    ''' </summary>
    Public Property LastDrainagePipeManufacturer As String
        Get
            Return _LastDrainagePipeManufacturer
        End Get
        Set(value As String)
            _LastDrainagePipeManufacturer = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainagePipeManufacturer")
        End Set
    End Property

    Public Property LastDrainagePipe As String
        Get
            Return _LastDrainagePipe
        End Get
        Set(value As String)
            _LastDrainagePipe = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainagePipe")
        End Set
    End Property

    ''' <summary>
    ''' CategoryAttribute from System.ComponentModel groups a property under the named heading in a
    ''' PropertyGrid. In this file only this property and PdfExportDpi carry one. A PropertyGrid
    ''' lists properties without the attribute under its default category.
    ''' </summary>
    <ComponentModel.Category("Drainage")>
    Public Property DrainagePipeLineStyle As CsLineStyle
        Get
            Return _DrainagePipeLineStyle
        End Get
        Set(value As CsLineStyle)
            ' The CsLineStyle value is stored without a check that it names a defined member. A
            ' number converted to the enumeration with CType is therefore kept and marked as it
            ' stands.
            _DrainagePipeLineStyle = value
            ' Only assigning the property records the key. The key "DrainagePipeLineStyle" is
            ' added once per assignment.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("DrainagePipeLineStyle")
        End Set
    End Property
#End Region

#Region "Fill"
    ''' <summary>
    ''' The last fill category is a plain string on its own key. It is not tied to FillType or
    ''' FillHatchName, so assigning it marks only "LastFillCategory".
    ''' </summary>
    Public Property LastFillCategory As String
        Get
            Return _LastFillCategory
        End Get
        Set(value As String)
            _LastFillCategory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFillCategory")
        End Set
    End Property

    ''' <summary>
    ''' FillType is stored on its own. The color, hatch, image and render settings below keep their
    ''' values when the type changes, and this setter adds none of their keys.
    ''' </summary>
    Public Property FillType As CsFillType
        Get
            Return _FillType
        End Get
        Set(value As CsFillType)
            ' As with CsLineStyle, any value of the enumeration's type is stored, whether or not
            ' it is a defined member.
            _FillType = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillType")
        End Set
    End Property

    ''' <summary>
    ''' FillSolidColor is one of five Fill colors, with FillGradiantColor1, FillGradiantColor2,
    ''' FillHatchColor and FillHatchBackgroundColor, that also record an alpha key. In this file
    ''' they are the only Color settings that do.
    ''' </summary>
    Public Property FillSolidColor As Color
        Get
            Return _FillSolidColor
        End Get
        Set(value As Color)
            _FillSolidColor = value
            If cancelChangedPropertiesEvent = False Then
                ' The four keys go in the order A, R, G, B. For example, assigning
                ' Color.FromArgb(128, 0, 128, 0) adds "FillSolidColor-A", "FillSolidColor-R",
                ' "FillSolidColor-G" and "FillSolidColor-B". The same assignment to
                ' LegendTextColor adds three keys and none for alpha.
                changedProperties.Add("FillSolidColor-A")
                changedProperties.Add("FillSolidColor-R")
                changedProperties.Add("FillSolidColor-G")
                changedProperties.Add("FillSolidColor-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The two gradient end colors are separate settings with their own prefixes. Swapping them
    ''' takes two assignments, and each assignment adds its own four keys.
    ''' </summary>
    Public Property FillGradiantColor1 As Color
        Get
            Return _FillGradiantColor1
        End Get
        Set(value As Color)
            _FillGradiantColor1 = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("FillGradiantColor1-A")
                changedProperties.Add("FillGradiantColor1-R")
                changedProperties.Add("FillGradiantColor1-G")
                changedProperties.Add("FillGradiantColor1-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning the second end color never marks FillGradiantColor1. Neither end color is marked
    ''' by FillLinearGradiantAngle or FillRadialGradiantCenter.
    ''' </summary>
    Public Property FillGradiantColor2 As Color
        Get
            Return _FillGradiantColor2
        End Get
        Set(value As Color)
            _FillGradiantColor2 = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("FillGradiantColor2-A")
                changedProperties.Add("FillGradiantColor2-R")
                changedProperties.Add("FillGradiantColor2-G")
                changedProperties.Add("FillGradiantColor2-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The linear angle and the radial center below are separate settings. Assigning one leaves the
    ''' other's field and key untouched, so both are kept at all times.
    ''' </summary>
    Public Property FillLinearGradiantAngle As Double
        Get
            Return _FillLinearGradiantAngle
        End Get
        Set(value As Double)
            ' Angles are stored as given; nothing here wraps them into 0 to 360.
            _FillLinearGradiantAngle = value
            ' The whole angle takes a single key, unlike the Color and Point settings, which
            ' record one key per part.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillLinearGradiantAngle")
        End Set
    End Property

    ''' <summary>
    ''' The center is recorded as two keys, one per coordinate. For example, assigning New
    ''' Point(0.5, 0.25) stores both Doubles and adds "FillRadialGradiantCenterX", then
    ''' "FillRadialGradiantCenterY".
    ''' </summary>
    Public Property FillRadialGradiantCenter As Point
        Get
            Return _FillRadialGradiantCenter
        End Get
        Set(value As Point)
            ' Point is the WPF System.Windows.Point structure with Double coordinates. Changing X
            ' or Y on the copy returned by the getter does not reach this setter, so assign a new
            ' Point to have the change recorded.
            _FillRadialGradiantCenter = value
            If cancelChangedPropertiesEvent = False Then
                ' These keys put the coordinate letter straight after the name with no dash. The
                ' Color settings use "-R", "-G" and "-B" suffixes, so the two kinds of key follow
                ' different spelling rules.
                changedProperties.Add("FillRadialGradiantCenterX")
                changedProperties.Add("FillRadialGradiantCenterY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The hatch is chosen by name. The string is stored without checking that a hatch of that name
    ''' exists, and Nothing or an empty string is kept and marked like any other value.
    ''' </summary>
    Public Property FillHatchName As String
        Get
            Return _FillHatchName
        End Get
        Set(value As String)
            _FillHatchName = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillHatchName")
        End Set
    End Property

    ''' <summary>
    ''' Hatch angle, hatch scale and the two hatch colors are four independent settings, and each
    ''' assignment marks only its own key or keys.
    ''' </summary>
    Public Property FillHatchAngle As Double
        Get
            Return _FillHatchAngle
        End Get
        Set(value As Double)
            _FillHatchAngle = value
            ' Angles are stored as given; nothing here wraps them into 0 to 360.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillHatchAngle")
        End Set
    End Property

    ''' <summary>
    ''' Hatch scale is separate from FillImageScale and FillRenderScale, and each has its own field
    ''' and key.
    ''' </summary>
    Public Property FillHatchScale As Double
        Get
            Return _FillHatchScale
        End Get
        Set(value As Double)
            ' Scale is stored as given; zero and negative scales are not rejected here.
            _FillHatchScale = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillHatchScale")
        End Set
    End Property

    ''' <summary>
    ''' Alpha is recorded here too. Assigning a partly transparent hatch color adds
    ''' "FillHatchColor-A" along with the three channel keys.
    ''' </summary>
    Public Property FillHatchColor As Color
        Get
            Return _FillHatchColor
        End Get
        Set(value As Color)
            _FillHatchColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("FillHatchColor-A")
                changedProperties.Add("FillHatchColor-R")
                changedProperties.Add("FillHatchColor-G")
                changedProperties.Add("FillHatchColor-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The background behind the hatch is its own Color setting with its own four keys, so changing
    ''' FillHatchColor does not mark it.
    ''' </summary>
    Public Property FillHatchBackgroundColor As Color
        Get
            Return _FillHatchBackgroundColor
        End Get
        Set(value As Color)
            _FillHatchBackgroundColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("FillHatchBackgroundColor-A")
                changedProperties.Add("FillHatchBackgroundColor-R")
                changedProperties.Add("FillHatchBackgroundColor-G")
                changedProperties.Add("FillHatchBackgroundColor-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This fill-image opacity is separate from ImageOpacity in the Image region. Each has its own
    ''' field and key, and assigning one never marks the other.
    ''' </summary>
    Public Property FillImageOpacity As Integer
        Get
            Return _FillImageOpacity
        End Get
        Set(value As Integer)
            ' No range check is made, so any Integer, including negatives and values above 100, is
            ' stored and marked.
            _FillImageOpacity = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillImageOpacity")
        End Set
    End Property

    ''' <summary>
    ''' The image fill angle is independent of FillHatchAngle and FillRenderAngle. All three are
    ''' stored as given, and none of them is wrapped into one turn.
    ''' </summary>
    Public Property FillImageAngle As Double
        Get
            Return _FillImageAngle
        End Get
        Set(value As Double)
            _FillImageAngle = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillImageAngle")
        End Set
    End Property

    Public Property FillImageScale As Double
        Get
            Return _FillImageScale
        End Get
        Set(value As Double)
            ' Scale is stored as given; zero and negative scales are not rejected here.
            _FillImageScale = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillImageScale")
        End Set
    End Property

    ''' <summary>
    ''' The render type is stored without a defined-member check. Its angle and scale below are
    ''' separate settings, so changing the type leaves them as they were.
    ''' </summary>
    Public Property FillRenderType As CsFillRenderType
        Get
            Return _FillRenderType
        End Get
        Set(value As CsFillRenderType)
            _FillRenderType = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillRenderType")
        End Set
    End Property

    Public Property FillRenderAngle As Double
        Get
            Return _FillRenderAngle
        End Get
        Set(value As Double)
            _FillRenderAngle = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillRenderAngle")
        End Set
    End Property

    Public Property FillRenderScale As Double
        Get
            Return _FillRenderScale
        End Get
        Set(value As Double)
            ' Scale is stored as given; zero and negative scales are not rejected here.
            _FillRenderScale = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillRenderScale")
        End Set
    End Property

    ''' <summary>
    ''' This flag sits with the Fill settings but has its own key, and FillType adds only its own
    ''' key, so changing the fill type never marks this flag.
    ''' </summary>
    Public Property FillHideEntityOutline As Boolean
        Get
            Return _FillHideEntityOutline
        End Get
        Set(value As Boolean)
            _FillHideEntityOutline = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("FillHideEntityOutline")
        End Set
    End Property
#End Region

#Region "Leader"
    ''' <summary>
    ''' The leader settings are recorded key by key like the others. Changing LeaderType does not
    ''' mark LeaderExtend or any of the leader text settings.
    ''' </summary>
    Public Property LeaderType As CsLeaderType
        Get
            Return _LeaderType
        End Get
        Set(value As CsLeaderType)
            _LeaderType = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LeaderType")
        End Set
    End Property

    Public Property LeaderExtend As Boolean
        Get
            Return _LeaderExtend
        End Get
        Set(value As Boolean)
            _LeaderExtend = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LeaderExtend")
        End Set
    End Property

    ''' <summary>
    ''' There are four font names: this one, TextFont, LegendFont and TableFont. Each has its own
    ''' field and key, and none is checked against the installed fonts.
    ''' </summary>
    Public Property LeaderTextFont As String
        Get
            Return _LeaderTextFont
        End Get
        Set(value As String)
            _LeaderTextFont = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LeaderTextFont")
        End Set
    End Property

    ''' <summary>
    ''' The value is stored without a check that it is a defined CsLeaderAlignment member.
    ''' </summary>
    Public Property LeaderTextAlignment As CsLeaderAlignment
        Get
            Return _LeaderTextAlignment
        End Get
        Set(value As CsLeaderAlignment)
            _LeaderTextAlignment = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LeaderTextAlignment")
        End Set
    End Property

    ''' <summary>
    ''' Leader bold and italic are two separate Boolean keys. Both are also separate from TextBold
    ''' and TextItalic further down.
    ''' </summary>
    Public Property LeaderTextBold As Boolean
        Get
            Return _LeaderTextBold
        End Get
        Set(value As Boolean)
            _LeaderTextBold = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LeaderTextBold")
        End Set
    End Property

    Public Property LeaderTextItalic As Boolean
        Get
            Return _LeaderTextItalic
        End Get
        Set(value As Boolean)
            _LeaderTextItalic = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LeaderTextItalic")
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The text settings that follow sit directly in the Document Settings region, not in an inner
    ''' one. #Region only groups lines in the editor and has no effect on how these properties
    ''' behave.
    ''' </summary>
    Public Property TextFont As String
        Get
            Return _TextFont
        End Get
        Set(value As String)
            _TextFont = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TextFont")
        End Set
    End Property

    Public Property TextAlignment As Integer
        Get
            Return _TextAlignment
        End Get
        Set(value As Integer)
            ' This alignment is a plain Integer with no limit on its range, unlike
            ' LeaderTextAlignment, which uses an enumeration.
            _TextAlignment = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TextAlignment")
        End Set
    End Property

    ''' <summary>
    ''' Text rotation is a Double stored as given. Like the angles above, nothing here limits it to
    ''' one turn.
    ''' </summary>
    Public Property TextRotation As Double
        Get
            Return _TextRotation
        End Get
        Set(value As Double)
            _TextRotation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TextRotation")
        End Set
    End Property

    ''' <summary>
    ''' TextBold, TextItalic and TextUnderline are three separate keys. This file has no underline
    ''' setting for leader text.
    ''' </summary>
    Public Property TextBold As Boolean
        Get
            Return _TextBold
        End Get
        Set(value As Boolean)
            _TextBold = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TextBold")
        End Set
    End Property

    Public Property TextItalic As Boolean
        Get
            Return _TextItalic
        End Get
        Set(value As Boolean)
            _TextItalic = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TextItalic")
        End Set
    End Property

    Public Property TextUnderline As Boolean
        Get
            Return _TextUnderline
        End Get
        Set(value As Boolean)
            _TextUnderline = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TextUnderline")
        End Set
    End Property

#End Region

#Region "Reference Manager"

    Public Property LastDrawing1 As String
        Get
            Return _LastDrawing1
        End Get
        Set(value As String)
            ' The four recent-drawing slots are separate settings with separate keys. Moving a
            ' path from one slot to the next means assigning each slot, and every slot assigned is
            ' marked.
            _LastDrawing1 = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrawing1")
        End Set
    End Property

    ''' <summary>
    ''' Slots 2 to 4 follow the same pattern as slot 1. Nothing here keeps the slots in order or
    ''' free of repeats, so the same path can be stored in two slots.
    ''' </summary>
    Public Property LastDrawing2 As String
        Get
            Return _LastDrawing2
        End Get
        Set(value As String)
            _LastDrawing2 = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrawing2")
        End Set
    End Property

    Public Property LastDrawing3 As String
        Get
            Return _LastDrawing3
        End Get
        Set(value As String)
            _LastDrawing3 = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrawing3")
        End Set
    End Property

    Public Property LastDrawing4 As String
        Get
            Return _LastDrawing4
        End Get
        Set(value As String)
            _LastDrawing4 = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrawing4")
        End Set
    End Property

#End Region

#Region "Image"

    ''' <summary>
    ''' The image type is stored without a check that it is a defined CsImageType member.
    ''' </summary>
    Public Property ImageType As CsImageType
        Get
            Return _ImageType
        End Get
        Set(value As CsImageType)
            _ImageType = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageType")
        End Set
    End Property

    Public Property ImageRotation As Rotation
        Get
            Return _ImageRotation
        End Get
        Set(value As Rotation)
            ' Rotation is the System.Windows.Media.Imaging enumeration brought in by the import,
            ' so only the quarter-turn values of that enumeration are meant here.
            _ImageRotation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageRotation")
        End Set
    End Property

    Public Property ImageOpacity As Integer
        Get
            Return _ImageOpacity
        End Get
        Set(value As Integer)
            ' No range check is made, so any Integer, including negatives and values above 100, is
            ' stored and marked.
            _ImageOpacity = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageOpacity")
        End Set
    End Property

    ''' <summary>
    ''' Fit size is a Double stored as given and recorded apart from ImageFitType. Changing how an
    ''' image fits does not mark its size, and changing the size does not mark the fit.
    ''' </summary>
    Public Property ImageFitSize As Double
        Get
            Return _ImageFitSize
        End Get
        Set(value As Double)
            _ImageFitSize = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageFitSize")
        End Set
    End Property

    Public Property ImageFitType As Integer
        Get
            Return _ImageFitType
        End Get
        Set(value As Integer)
            _ImageFitType = value
            ' This is a plain Integer with no range check; any value is stored and marked.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageFitType")
        End Set
    End Property

    ''' <summary>
    ''' ImageEmbed is separate from ImageArrayEmbed in the Image Array region, and each Boolean has
    ''' its own key.
    ''' </summary>
    Public Property ImageEmbed As Boolean
        Get
            Return _ImageEmbed
        End Get
        Set(value As Boolean)
            _ImageEmbed = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageEmbed")
        End Set
    End Property

    ''' <summary>
    ''' The two preview sizes are separate Integer settings with separate keys. Neither is checked
    ''' for zero or negative values.
    ''' </summary>
    Public Property ImagePreviewSize As Integer
        Get
            Return _ImagePreviewSize
        End Get
        Set(value As Integer)
            _ImagePreviewSize = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImagePreviewSize")
        End Set
    End Property

    Public Property ImageManagementPreviewSize As Integer
        Get
            Return _ImageManagementPreviewSize
        End Get
        Set(value As Integer)
            _ImageManagementPreviewSize = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageManagementPreviewSize")
        End Set
    End Property

    ''' <summary>
    ''' The Category attribute puts this setting under "General" in a PropertyGrid, even though the
    ''' property sits in the Image region. The attribute decides the grouping, not the region.
    ''' </summary>
    <ComponentModel.Category("General")>
    Public Property PdfExportDpi As Integer
        Get
            Return _PdfExportDpi
        End Get
        Set(value As Integer)
            ' Zero and negative values are stored as given; nothing here limits the resolution.
            _PdfExportDpi = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("PdfExportDpi")
        End Set
    End Property


#Region "Image Array"

    ''' <summary>
    ''' The Image Array region is nested inside the Image region, which changes nothing in the code.
    ''' Orientation and the two alignments are plain Integers, each with its own key.
    ''' </summary>
    Public Property ImageArrayOrientation As Integer
        Get
            Return _ImageArrayOrientation
        End Get
        Set(value As Integer)
            _ImageArrayOrientation = value
            ' This is a plain Integer with no range check; any value is stored and marked.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageArrayOrientation")
        End Set
    End Property

    ''' <summary>
    ''' Horizontal and vertical alignment are marked separately, so changing one never records the
    ''' other.
    ''' </summary>
    Public Property ImageArrayHorizontalAlignment As Integer
        Get
            Return _ImageArrayHorizontalAlignment
        End Get
        Set(value As Integer)
            _ImageArrayHorizontalAlignment = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageArrayHorizontalAlignment")
        End Set
    End Property

    Public Property ImageArrayVerticalAlignment As Integer
        Get
            Return _ImageArrayVerticalAlignment
        End Get
        Set(value As Integer)
            _ImageArrayVerticalAlignment = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageArrayVerticalAlignment")
        End Set
    End Property

    Public Property ImageArraySpacing As Double
        Get
            Return _ImageArraySpacing
        End Get
        Set(value As Double)
            ' CInt rounds to the nearest whole number and sends halves to the even neighbour: 2.4
            ' gives 2, 2.5 gives 2 and 3.5 gives 4. The Double field therefore only ever holds
            ' whole numbers. A value outside the Integer range throws OverflowException before the
            ' field changes, so the setting is left unmarked.
            _ImageArraySpacing = CInt(value)
            ' The key is added after rounding. An assignment that rounds to the value already
            ' held, such as 2.4 when 2 is stored, is still marked.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageArraySpacing")
        End Set
    End Property

    Public Property ImageArrayMaxSize As Double
        Get
            Return _ImageArrayMaxSize
        End Get
        Set(value As Double)
            ' This uses the same CInt rounding as ImageArraySpacing: 7.5 is stored as 8.0 and 6.5
            ' as 6.0. Any fraction typed by the user is gone after the assignment.
            _ImageArrayMaxSize = CInt(value)
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageArrayMaxSize")
        End Set
    End Property

    Public Property ImageArrayMaxSizeSide As Integer
    Get
        Return _ImageArrayMaxSizeSide
    End Get
    Set (value As Integer)
        _ImageArrayMaxSizeSide = value
        ' A change is recorded under its own key, separate from ImageArrayMaxSize. Setting the
        ' size does not mark the side, and setting the side does not mark the size.
        If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageArrayMaxSizeSide")
    End Set
    End Property

    Public Property ImageArrayEmbed As Boolean
        Get
            Return _ImageArrayEmbed
        End Get
        Set(value As Boolean)
            _ImageArrayEmbed = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ImageArrayEmbed")
        End Set
    End Property
#End Region

#End Region

#Region "Legend"

    ''' <summary>
    ''' The four legend show flags, for irrigation, landscape, lighting and drainage, are separate
    ''' Boolean settings. Each assignment marks only its own key.
    ''' </summary>
    Public Property LegendShowIrrigation As Boolean
        Get
            Return _LegendShowIrrigation
        End Get
        Set(value As Boolean)
            _LegendShowIrrigation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendShowIrrigation")
        End Set
    End Property

    Public Property LegendShowLandscape As Boolean
        Get
            Return _LegendShowLandscape
        End Get
        Set(value As Boolean)
            _LegendShowLandscape = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendShowLandscape")
        End Set
    End Property

    Public Property LegendShowLighting As Boolean
        Get
            Return _LegendShowLighting
        End Get
        Set(value As Boolean)
            _LegendShowLighting = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendShowLighting")
        End Set
    End Property

    Public Property LegendShowDrainage As Boolean
        Get
            Return _LegendShowDrainage
        End Get
        Set(value As Boolean)
            _LegendShowDrainage = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendShowDrainage")
        End Set
    End Property

    ''' <summary>
    ''' Legend rotation is a Double stored as given, with no wrapping into one turn.
    ''' </summary>
    Public Property LegendRotation As Double
        Get
            Return _LegendRotation
        End Get
        Set(value As Double)
            _LegendRotation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendRotation")
        End Set
    End Property

    ''' <summary>
    ''' LegendFont is a string stored without a check that it names an installed font.
    ''' </summary>
    Public Property LegendFont As String
        Get
            Return _LegendFont
        End Get
        Set(value As String)
            _LegendFont = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendFont")
        End Set
    End Property

    Public Property LegendBold As Boolean
        Get
            Return _LegendBold
        End Get
        Set(value As Boolean)
            _LegendBold = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendBold")
        End Set
    End Property

    ''' <summary>
    ''' The legend colors record R, G and B only, like the Wire and Table colors. An assignment that
    ''' changes only alpha still adds the three channel keys and nothing for alpha.
    ''' </summary>
    Public Property LegendTextColor As Color
        Get
            Return _LegendTextColor
        End Get
        Set(value As Color)
            _LegendTextColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("LegendTextColor-R")
                changedProperties.Add("LegendTextColor-G")
                changedProperties.Add("LegendTextColor-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The header back color and header text color are separate settings, and each adds its own
    ''' three keys.
    ''' </summary>
    Public Property LegendHeaderBackColor As Color
        Get
            Return _LegendHeaderBackColor
        End Get
        Set(value As Color)
            _LegendHeaderBackColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("LegendHeaderBackColor-R")
                changedProperties.Add("LegendHeaderBackColor-G")
                changedProperties.Add("LegendHeaderBackColor-B")
            End If
        End Set
    End Property

    Public Property LegendHeaderTextColor As Color
        Get
            Return _LegendHeaderTextColor
        End Get
        Set(value As Color)
            _LegendHeaderTextColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("LegendHeaderTextColor-R")
                changedProperties.Add("LegendHeaderTextColor-G")
                changedProperties.Add("LegendHeaderTextColor-B")
            End If
        End Set
    End Property

    Public Property LegendGrid As Integer
        Get
            Return _LegendGrid
        End Get
        Set(value As Integer)
            _LegendGrid = value
            ' This is a plain Integer with no range check; any value is stored and marked.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendGrid")
        End Set
    End Property

    ''' <summary>
    ''' The grid color is separate from LegendGrid. Changing the grid value does not mark the color,
    ''' and changing the color does not mark the grid value.
    ''' </summary>
    Public Property LegendGridColor As Color
        Get
            Return _LegendGridColor
        End Get
        Set(value As Color)
            _LegendGridColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("LegendGridColor-R")
                changedProperties.Add("LegendGridColor-G")
                changedProperties.Add("LegendGridColor-B")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The quantity and part-number flags are separate keys. LegendShowPartNumber is also separate
    ''' from MeShowPartNumberInMaterialList.
    ''' </summary>
    Public Property LegendShowQuantity As Boolean
        Get
            Return _LegendShowQuantity
        End Get
        Set(value As Boolean)
            _LegendShowQuantity = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendShowQuantity")
        End Set
    End Property

    Public Property LegendShowPartNumber As Boolean
        Get
            Return _LegendShowPartNumber
        End Get
        Set(value As Boolean)
            _LegendShowPartNumber = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendShowPartNumber")
        End Set
    End Property

    ''' <summary>
    ''' The value is stored without a defined-member check on CsLegendLandscapeSymbolSizeType.
    ''' </summary>
    Public Property LegendLandscapeSymbolSizeType As CsLegendLandscapeSymbolSizeType
        Get
            Return _LegendLandscapeSymbolSizeType
        End Get
        Set(value As CsLegendLandscapeSymbolSizeType)
            _LegendLandscapeSymbolSizeType = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendLandscapeSymbolSizeType")
        End Set
    End Property

    Public Property LegendLandscapeShowAbbreviation As Boolean
        Get
            Return _LegendLandscapeShowAbbreviation
        End Get
        Set(value As Boolean)
            _LegendLandscapeShowAbbreviation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LegendLandscapeShowAbbreviation")
        End Set
    End Property

#End Region

#Region "Table"
    ''' <summary>
    ''' The table font is a string setting separate from LegendFont, so the table and legend fonts
    ''' are marked independently.
    ''' </summary>
    Public Property TableFont As String
        Get
            Return _TableFont
        End Get
        Set(value As String)
            _TableFont = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TableFont")
        End Set
    End Property

    ''' <summary>
    ''' TablePadding is a plain Integer stored as given. Zero and negative values are not rejected.
    ''' </summary>
    Public Property TablePadding As Integer
        Get
            Return _TablePadding
        End Get
        Set(value As Integer)
            _TablePadding = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TablePadding")
        End Set
    End Property

    ''' <summary>
    ''' The table colors use the same three suffixes as the legend colors but with the "Table"
    ''' prefix. "TableTextColor-R" and "LegendTextColor-R" therefore mark different settings.
    ''' </summary>
    Public Property TableTextColor As Color
        Get
            Return _TableTextColor
        End Get
        Set(value As Color)
            _TableTextColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("TableTextColor-R")
                changedProperties.Add("TableTextColor-G")
                changedProperties.Add("TableTextColor-B")
            End If
        End Set
    End Property

    Public Property TableHeaderBackColor As Color
        Get
            Return _TableHeaderBackColor
        End Get
        Set(value As Color)
            _TableHeaderBackColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("TableHeaderBackColor-R")
                changedProperties.Add("TableHeaderBackColor-G")
                changedProperties.Add("TableHeaderBackColor-B")
            End If
        End Set
    End Property

    Public Property TableHeaderTextColor As Color
        Get
            Return _TableHeaderTextColor
        End Get
        Set(value As Color)
            _TableHeaderTextColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("TableHeaderTextColor-R")
                changedProperties.Add("TableHeaderTextColor-G")
                changedProperties.Add("TableHeaderTextColor-B")
            End If
        End Set
    End Property

    Public Property TableGrid As Integer
        Get
            Return _TableGrid
        End Get
        Set(value As Integer)
            _TableGrid = value
            ' This is a plain Integer with no range check; any value is stored and marked.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("TableGrid")
        End Set
    End Property

    ''' <summary>
    ''' The grid color, like the other Table colors, records R, G and B only.
    ''' </summary>
    Public Property TableGridColor As Color
        Get
            Return _TableGridColor
        End Get
        Set(value As Color)
            _TableGridColor = value
            If cancelChangedPropertiesEvent = False Then
                changedProperties.Add("TableGridColor-R")
                changedProperties.Add("TableGridColor-G")
                changedProperties.Add("TableGridColor-B")
            End If
        End Set
    End Property

#End Region

#Region "Accessories"
    ''' <summary>
    ''' The accessory settings come in four groups: irrigation, landscape, lighting and drainage.
    ''' Each group has a category, a manufacturer and a part, which makes twelve string settings in
    ''' all, each with its own key.
    ''' </summary>
    Public Property LastIrrigationAccessoryCategory As String
        Get
            Return _LastIrrigationAccessoryCategory
        End Get
        Set(value As String)
            _LastIrrigationAccessoryCategory = value
            ' Each accessory group records category, manufacturer and part as three separate keys.
            ' Changing the category does not clear or mark the other two.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastIrrigationAccessoryCategory")
        End Set
    End Property

    Public Property LastIrrigationAccessoryManufacturer As String
        Get
            Return _LastIrrigationAccessoryManufacturer
        End Get
        Set(value As String)
            _LastIrrigationAccessoryManufacturer = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastIrrigationAccessoryManufacturer")
        End Set
    End Property

    Public Property LastIrrigationAccessory As String
        Get
            Return _LastIrrigationAccessory
        End Get
        Set(value As String)
            _LastIrrigationAccessory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastIrrigationAccessory")
        End Set
    End Property

    Public Property LastLandscapeAccessoryCategory As String
        Get
            Return _LastLandscapeAccessoryCategory
        End Get
        Set(value As String)
            _LastLandscapeAccessoryCategory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastLandscapeAccessoryCategory")
        End Set
    End Property

    Public Property LastLandscapeAccessoryManufacturer As String
        Get
            Return _LastLandscapeAccessoryManufacturer
        End Get
        Set(value As String)
            _LastLandscapeAccessoryManufacturer = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastLandscapeAccessoryManufacturer")
        End Set
    End Property

    Public Property LastLandscapeAccessory As String
        Get
            Return _LastLandscapeAccessory
        End Get
        Set(value As String)
            _LastLandscapeAccessory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastLandscapeAccessory")
        End Set
    End Property

    Public Property LastLightingAccessoryCategory As String
        Get
            Return _LastLightingAccessoryCategory
        End Get
        Set(value As String)
            _LastLightingAccessoryCategory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastLightingAccessoryCategory")
        End Set
    End Property

    Public Property LastLightingAccessoryManufacturer As String
        Get
            Return _LastLightingAccessoryManufacturer
        End Get
        Set(value As String)
            _LastLightingAccessoryManufacturer = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastLightingAccessoryManufacturer")
        End Set
    End Property

    Public Property LastLightingAccessory As String
        Get
            Return _LastLightingAccessory
        End Get
        Set(value As String)
            _LastLightingAccessory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastLightingAccessory")
        End Set
    End Property

    ''' <summary>
    ''' The drainage accessory group is separate from the equipment, linear drain and pipe pairs in
    ''' the Drainage region. Its keys all contain "DrainageAccessory".
    ''' </summary>
    Public Property LastDrainageAccessoryCategory As String
        Get
            Return _LastDrainageAccessoryCategory
        End Get
        Set(value As String)
            _LastDrainageAccessoryCategory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainageAccessoryCategory")
        End Set
    End Property

    Public Property LastDrainageAccessoryManufacturer As String
        Get
            Return _LastDrainageAccessoryManufacturer
        End Get
        Set(value As String)
            _LastDrainageAccessoryManufacturer = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainageAccessoryManufacturer")
        End Set
    End Property

    Public Property LastDrainageAccessory As String
        Get
            Return _LastDrainageAccessory
        End Get
        Set(value As String)
            _LastDrainageAccessory = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastDrainageAccessory")
        End Set
    End Property
#End Region

#Region "Company Information"

    Public Property CompanyLogo As String
        Get
            Return _CompanyLogo
        End Get
        Set(value As String)
            _CompanyLogo = value
            ' The logo is held as a string only; nothing here loads or checks what it refers to.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyLogo")
        End Set
    End Property

    ''' <summary>
    ''' Each company field is a plain string stored as given. Nothing here checks the format of the
    ''' phone, fax, e-mail or zip values, and an empty string is kept and marked.
    ''' </summary>
    Public Property CompanyName As String
        Get
            Return _CompanyName
        End Get
        Set(value As String)
            _CompanyName = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyName")
        End Set
    End Property

    Public Property CompanyAddress As String
        Get
            Return _CompanyAddress
        End Get
        Set(value As String)
            _CompanyAddress = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyAddress")
        End Set
    End Property

    Public Property CompanyCity As String
        Get
            Return _CompanyCity
        End Get
        Set(value As String)
            _CompanyCity = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyCity")
        End Set
    End Property

    Public Property CompanyState As String
        Get
            Return _CompanyState
        End Get
        Set(value As String)
            _CompanyState = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyState")
        End Set
    End Property

    Public Property CompanyZip As String
        Get
            Return _CompanyZip
        End Get
        Set(value As String)
            _CompanyZip = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyZip")
        End Set
    End Property

    Public Property CompanyPhone As String
        Get
            Return _CompanyPhone
        End Get
        Set(value As String)
            _CompanyPhone = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyPhone")
        End Set
    End Property

    Public Property CompanyFax As String
        Get
            Return _CompanyFax
        End Get
        Set(value As String)
            _CompanyFax = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyFax")
        End Set
    End Property

    Public Property CompanyEmail As String
        Get
            Return _CompanyEmail
        End Get
        Set(value As String)
            _CompanyEmail = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("CompanyEmail")
        End Set
    End Property

#End Region

#Region "Material Entity"

    Public Property ReportType As Integer
        Get
            Return _ReportType
        End Get
        Set(value As Integer)
            _ReportType = value
            ' ReportType and MeReportType are separate settings with separate keys. Setting one
            ' never marks the other.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ReportType")
        End Set
    End Property

    ''' <summary>
    ''' ReportFormat and ReportOutput are plain Integers stored as given, each with its own key.
    ''' </summary>
    Public Property ReportFormat As Integer
        Get
            Return _ReportFormat
        End Get
        Set(value As Integer)
            _ReportFormat = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ReportFormat")
        End Set
    End Property

    Public Property ReportOutput As Integer
        Get
            Return _ReportOutput
        End Get
        Set(value As Integer)
            _ReportOutput = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("ReportOutput")
        End Set
    End Property

    ''' <summary>
    ''' The Me show flags are separate from the Legend show flags. Setting MeShowIrrigation does not
    ''' mark LegendShowIrrigation, and setting LegendShowIrrigation does not mark MeShowIrrigation.
    ''' </summary>
    Public Property MeShowIrrigation As Boolean
        Get
            Return _MeShowIrrigation
        End Get
        Set(value As Boolean)
            _MeShowIrrigation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeShowIrrigation")
        End Set
    End Property

    Public Property MeShowLandscape As Boolean
        Get
            Return _MeShowLandscape
        End Get
        Set(value As Boolean)
            _MeShowLandscape = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeShowLandscape")
        End Set
    End Property

    Public Property MeShowLighting As Boolean
        Get
            Return _MeShowLighting
        End Get
        Set(value As Boolean)
            _MeShowLighting = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeShowLighting")
        End Set
    End Property

    Public Property MeShowDrainage As Boolean
        Get
            Return _MeShowDrainage
        End Get
        Set(value As Boolean)
            _MeShowDrainage = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeShowDrainage")
        End Set
    End Property

    ''' <summary>
    ''' This flag is a separate key from the Company Information settings themselves, so toggling it
    ''' leaves them unmarked.
    ''' </summary>
    Public Property MeShowCompanyInformation As Boolean
        Get
            Return _MeShowCompanyInformation
        End Get
        Set(value As Boolean)
            _MeShowCompanyInformation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeShowCompanyInformation")
        End Set
    End Property

    ''' <summary>
    ''' The tax, discount, fill-by-area and part-number flags that follow are independent Booleans,
    ''' and each marks only its own key.
    ''' </summary>
    Public Property MeTaxDirectLabor As Boolean
        Get
            Return _MeTaxDirectLabor
        End Get
        Set(value As Boolean)
            _MeTaxDirectLabor = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeTaxDirectLabor")
        End Set
    End Property

    Public Property MeApplyDiscountRate As Boolean
        Get
            Return _MeApplyDiscountRate
        End Get
        Set(value As Boolean)
            _MeApplyDiscountRate = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeApplyDiscountRate")
        End Set
    End Property

    Public Property MeFillMaterialsByArea As Boolean
        Get
            Return _MeFillMaterialsByArea
        End Get
        Set(value As Boolean)
            _MeFillMaterialsByArea = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeFillMaterialsByArea")
        End Set
    End Property

    Public Property MeShowPartNumberInMaterialList As Boolean
        Get
            Return _MeShowPartNumberInMaterialList
        End Get
        Set(value As Boolean)
            _MeShowPartNumberInMaterialList = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeShowPartNumberInMaterialList")
        End Set
    End Property

    Public Property MeReportType As Integer
        Get
            Return _MeReportType
        End Get
        Set(value As Integer)
            ' This is kept apart from ReportType. Each has its own field and its own key.
            _MeReportType = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeReportType")
        End Set
    End Property

    ''' <summary>
    ''' MeFittingsType is an Integer stored as given and is recorded apart from MeFittingsPercent
    ''' below.
    ''' </summary>
    Public Property MeFittingsType As Integer
        Get
            Return _MeFittingsType
        End Get
        Set(value As Integer)
            _MeFittingsType = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeFittingsType")
        End Set
    End Property

    Public Property MeFittingsPercent As Double
        Get
            Return _MeFittingsPercent
        End Get
        Set(value As Double)
            ' The value is stored as given with no limit. A percentage above 100 or below 0 is
            ' kept and marked.
            _MeFittingsPercent = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MeFittingsPercent")
        End Set
    End Property

#End Region

#Region "Publish"

    ''' <summary>
    ''' Paper orientation is a plain Integer with no range check, and it is recorded apart from
    ''' MePaperWidth.
    ''' </summary>
    Public Property MePaperOrientation As Integer
        Get
            Return _MePaperOrientation
        End Get
        Set(value As Integer)
            _MePaperOrientation = value
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MePaperOrientation")
        End Set
    End Property

    Public Property MePaperWidth As Double
        Get
            Return _MePaperWidth
        End Get
        Set(value As Double)
            ' No check is made for zero or negative widths; the value is stored and marked as
            ' given.
            _MePaperWidth = value
            ' The width is stored and marked on its own. Nothing here reads the orientation, so
            ' changing the orientation never alters the width.
            If cancelChangedPropertiesEvent = False Then changedProperties.Add("MePaperWidth")
        End Set
    End Property

#End Region

End Class
