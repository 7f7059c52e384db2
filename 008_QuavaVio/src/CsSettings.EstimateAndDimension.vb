' Stores settings values of many kinds (Doubles, Integers, Booleans, Strings, WPF colors and two
' enumeration types) behind properties whose setters share one pattern: write the backing field or
' indexed store, then, only while cancelChangedPropertiesEvent is False, add one or more names to
' changedProperties. Getters just return the stored value, so reading never marks anything as
' changed. Each scalar setter records one name spelled like its property, each Color setter
' records three names ending in -R, -G and -B, and the indexed setters put the index into the
' name. No setter validates its input or compares it with the current value.
Imports QuavaVio.Enumerations.IXRORIOSettings
Partial Public Class CsSettings

    ''' <summary>
    ''' Any Double is stored as given, including zero, negative, NaN or infinite values. The setter
    ''' does not compare with the old height, so assigning the same height again still records the
    ''' name.
    ''' </summary>
    Public Property MePaperHeight As Double
        Set(value As Double)
            ' The value is written before the flag is tested, so cancelChangedPropertiesEvent only
            ' suppresses the record and never the store.
            Me._MePaperHeight = value
            ' While the flag is True, assignments change fields without adding names. Code that
            ' sets the flag first can fill many properties at once and leave changedProperties as
            ' it was.
            If Me.cancelChangedPropertiesEvent = False Then
                ' The literal is plain text and is not derived with NameOf, so renaming the
                ' property does not change this recorded name unless both are edited together.
                Me.changedProperties.Add("MePaperHeight")
            End If
        End Set
        Get
            ' Reading has no side effect on changedProperties.
            Return Me._MePaperHeight
        End Get
    End Property

    ''' <summary>
    ''' Any Integer is accepted. The setter has no bounds and no mapping, so what each value means
    ''' is decided only by the code that reads it.
    ''' </summary>
    Public Property MePaperUnits As Integer
        Set(value As Integer)
            Me._MePaperUnits = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' One assignment adds exactly one name here. Setting MePaperHeight and then
                ' MePaperUnits adds two names, in that order.
                Me.changedProperties.Add("MePaperUnits")
            End If
        End Set
        Get
            Return Me._MePaperUnits
        End Get
    End Property
    ''' <summary>
    ''' Stores the String as given, including Nothing or an empty string. Nothing here checks that a
    ''' font of that name is installed.
    ''' </summary>
    Public Property MeFont As String
        Set(value As String)
            Me._MeFont = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFont")
            End If
        End Set
        Get
            Return Me._MeFont
        End Get
    End Property
    ''' <summary>
    ''' System.Windows.Media.Color is a structure, so the getter returns a copy. To change one
    ''' channel, build a new Color and assign the whole value, which records all three channel
    ''' names.
    ''' </summary>
    Public Property MeTitleBackgroundColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeTitleBackgroundColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' A Color change is recorded as one name per channel. For example, a single
                ' assignment adds MeTitleBackgroundColor-R, then -G, then -B.
                Me.changedProperties.Add("MeTitleBackgroundColor-R")
                Me.changedProperties.Add("MeTitleBackgroundColor-G")
                Me.changedProperties.Add("MeTitleBackgroundColor-B")
            End If
        End Set
        Get
            Return Me._MeTitleBackgroundColor
        End Get
    End Property
    ''' <summary>
    ''' Uses the same three-name recording as the title background. Assigning both title colors one
    ''' after the other adds six names, with the background names first.
    ''' </summary>
    Public Property MeTitleTextColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeTitleTextColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' All three names are added even when only one channel differs from the stored
                ' color, because no comparison is made.
                Me.changedProperties.Add("MeTitleTextColor-R")
                Me.changedProperties.Add("MeTitleTextColor-G")
                Me.changedProperties.Add("MeTitleTextColor-B")
            End If
        End Set
        Get
            Return Me._MeTitleTextColor
        End Get
    End Property
    ''' <summary>
    ''' The caller's Color is copied into the field, so later changes to the caller's variable do
    ''' not reach this setting.
    ''' </summary>
    Public Property MeGroupBackgroundColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeGroupBackgroundColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' With the flag set, the field still changes but none of the three channel names
                ' is added.
                Me.changedProperties.Add("MeGroupBackgroundColor-R")
                Me.changedProperties.Add("MeGroupBackgroundColor-G")
                Me.changedProperties.Add("MeGroupBackgroundColor-B")
            End If
        End Set
        Get
            Return Me._MeGroupBackgroundColor
        End Get
    End Property
    ''' <summary>
    ''' Follows the same store-then-record order as the other Color properties.
    ''' </summary>
    Public Property MeGroupTextColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeGroupTextColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeGroupTextColor-R")
                Me.changedProperties.Add("MeGroupTextColor-G")
                Me.changedProperties.Add("MeGroupTextColor-B")
            End If
        End Set
        Get
            Return Me._MeGroupTextColor
        End Get
    End Property
    ''' <summary>
    ''' Assigning this color twice in a row records six names, three per assignment, because every
    ''' assignment records regardless of value.
    ''' </summary>
    Public Property MeColumnBackgroundColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeColumnBackgroundColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeColumnBackgroundColor-R")
                Me.changedProperties.Add("MeColumnBackgroundColor-G")
                Me.changedProperties.Add("MeColumnBackgroundColor-B")
            End If
        End Set
        Get
            Return Me._MeColumnBackgroundColor
        End Get
    End Property
    ''' <summary>
    ''' Independent of MeColumnBackgroundColor: setting one leaves the other's field and names
    ''' untouched.
    ''' </summary>
    Public Property MeColumnTextColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeColumnTextColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeColumnTextColor-R")
                Me.changedProperties.Add("MeColumnTextColor-G")
                Me.changedProperties.Add("MeColumnTextColor-B")
            End If
        End Set
        Get
            Return Me._MeColumnTextColor
        End Get
    End Property
    ''' <summary>
    ''' Another three-channel Color setting, recorded under its own prefix.
    ''' </summary>
    Public Property MeItemTypeBackgroundColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeItemTypeBackgroundColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeItemTypeBackgroundColor-R")
                Me.changedProperties.Add("MeItemTypeBackgroundColor-G")
                Me.changedProperties.Add("MeItemTypeBackgroundColor-B")
            End If
        End Set
        Get
            Return Me._MeItemTypeBackgroundColor
        End Get
    End Property
    ''' <summary>
    ''' Stores and records exactly like MeItemTypeBackgroundColor, under its own prefix.
    ''' </summary>
    Public Property MeItemTypeTextColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeItemTypeTextColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeItemTypeTextColor-R")
                Me.changedProperties.Add("MeItemTypeTextColor-G")
                Me.changedProperties.Add("MeItemTypeTextColor-B")
            End If
        End Set
        Get
            Return Me._MeItemTypeTextColor
        End Get
    End Property
    ''' <summary>
    ''' Three-channel Color setting; the names it records begin with MeItemBackgroundColor.
    ''' </summary>
    Public Property MeItemBackgroundColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeItemBackgroundColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeItemBackgroundColor-R")
                Me.changedProperties.Add("MeItemBackgroundColor-G")
                Me.changedProperties.Add("MeItemBackgroundColor-B")
            End If
        End Set
        Get
            Return Me._MeItemBackgroundColor
        End Get
    End Property
    ''' <summary>
    ''' Setting this color does not change MeItemBackgroundColor. Each Color property has its own
    ''' backing field.
    ''' </summary>
    Public Property MeItemTextColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeItemTextColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeItemTextColor-R")
                Me.changedProperties.Add("MeItemTextColor-G")
                Me.changedProperties.Add("MeItemTextColor-B")
            End If
        End Set
        Get
            Return Me._MeItemTextColor
        End Get
    End Property
    ''' <summary>
    ''' Stored separately from MeHighlightAlternatingItems. Changing this color does not change that
    ''' flag, and changing the flag does not change this color.
    ''' </summary>
    Public Property MeItemHighlightColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._MeItemHighlightColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeItemHighlightColor-R")
                Me.changedProperties.Add("MeItemHighlightColor-G")
                Me.changedProperties.Add("MeItemHighlightColor-B")
            End If
        End Set
        Get
            Return Me._MeItemHighlightColor
        End Get
    End Property
    ''' <summary>
    ''' Assigning False records the name just as assigning True does, so a recorded name means the
    ''' value was set, not that it was switched on.
    ''' </summary>
    Public Property MeHighlightAlternatingItems As Boolean
        Set(value As Boolean)
            Me._MeHighlightAlternatingItems = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeHighlightAlternatingItems")
            End If
        End Set
        Get
            Return Me._MeHighlightAlternatingItems
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting with the usual single-name record.
    ''' </summary>
    Public Property MeShowGrid As Boolean
        Set(value As Boolean)
            Me._MeShowGrid = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeShowGrid")
            End If
        End Set
        Get
            Return Me._MeShowGrid
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting that records one name per assignment while the flag is False.
    ''' </summary>
    Public Property MeShowPlantCareGeneralNotes As Boolean
        Set(value As Boolean)
            Me._MeShowPlantCareGeneralNotes = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeShowPlantCareGeneralNotes")
            End If
        End Set
        Get
            Return Me._MeShowPlantCareGeneralNotes
        End Get
    End Property
    ''' <summary>
    ''' Indexed property backed by pMeFieldKey. The index is passed straight through, so the valid
    ''' range is whatever pMeFieldKey accepts, and a bad index fails in the store or fetch itself.
    ''' </summary>
    Public Property MeFieldKey(ByVal index As Integer) As String
        Get
            ' Reading by index never touches changedProperties.
            Return pMeFieldKey(index)
        End Get
        Set(value As String)
            ' The store runs before the Add, so if it throws for a bad index, no name is recorded.
            pMeFieldKey(index) = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' As with CustomColors, the recorded name carries the index, e.g. "MeFieldKey5".
                Me.changedProperties.Add("MeFieldKey" & CStr(index))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds a String for each index in pMeFieldChecked, not a Boolean, so any text is stored.
    ''' Writing index 3 here does not write pMeFieldKey(3); the two stores are set separately.
    ''' </summary>
    Public Property MeFieldChecked(ByVal index As Integer) As String
        Get
            Return pMeFieldChecked(index)
        End Get
        Set(value As String)
            ' As in MeFieldKey, a throwing store skips the Add below. For example, a successful
            ' write to index 12 records MeFieldChecked12.
            pMeFieldChecked(index) = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' As with MeFieldKey, the recorded name carries the index.
                Me.changedProperties.Add("MeFieldChecked" & CStr(index))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each MeFieldLabel property below is its own String field and records only its own name.
    ''' Changing one label never changes another label's field or record.
    ''' </summary>
    Public Property MeFieldLabelMaterialTakeoff As String
        Set(value As String)
            Me._MeFieldLabelMaterialTakeoff = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' Nothing or an empty string is stored and recorded the same way as any other
                ' text.
                Me.changedProperties.Add("MeFieldLabelMaterialTakeoff")
            End If
        End Set
        Get
            Return Me._MeFieldLabelMaterialTakeoff
        End Get
    End Property
    ''' <summary>
    ''' String label with a single-name record.
    ''' </summary>
    Public Property MeFieldLabelEstimateProposal As String
        Set(value As String)
            Me._MeFieldLabelEstimateProposal = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelEstimateProposal")
            End If
        End Set
        Get
            Return Me._MeFieldLabelEstimateProposal
        End Get
    End Property
    ''' <summary>
    ''' Stored and recorded the same way as the other label strings.
    ''' </summary>
    Public Property MeFieldLabelPlantCareTitle As String
        Set(value As String)
            Me._MeFieldLabelPlantCareTitle = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelPlantCareTitle")
            End If
        End Set
        Get
            Return Me._MeFieldLabelPlantCareTitle
        End Get
    End Property
    ''' <summary>
    ''' String label. One assignment adds one name.
    ''' </summary>
    Public Property MeFieldLabelIrrigation As String
        Set(value As String)
            Me._MeFieldLabelIrrigation = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelIrrigation")
            End If
        End Set
        Get
            Return Me._MeFieldLabelIrrigation
        End Get
    End Property
    ''' <summary>
    ''' String label, stored without trimming or other change.
    ''' </summary>
    Public Property MeFieldLabelLandscape As String
        Set(value As String)
            Me._MeFieldLabelLandscape = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelLandscape")
            End If
        End Set
        Get
            Return Me._MeFieldLabelLandscape
        End Get
    End Property
    ''' <summary>
    ''' String label, independent of every other label field.
    ''' </summary>
    Public Property MeFieldLabelLighting As String
        Set(value As String)
            Me._MeFieldLabelLighting = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelLighting")
            End If
        End Set
        Get
            Return Me._MeFieldLabelLighting
        End Get
    End Property
    ''' <summary>
    ''' String label with the usual store-then-record order.
    ''' </summary>
    Public Property MeFieldLabelDrainage As String
        Set(value As String)
            Me._MeFieldLabelDrainage = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelDrainage")
            End If
        End Set
        Get
            Return Me._MeFieldLabelDrainage
        End Get
    End Property
    ''' <summary>
    ''' Separate from MeFieldLabelGeneralNotes. The two have different fields and different recorded
    ''' names.
    ''' </summary>
    Public Property MeFieldLabelGeneral As String
        Set(value As String)
            Me._MeFieldLabelGeneral = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelGeneral")
            End If
        End Set
        Get
            Return Me._MeFieldLabelGeneral
        End Get
    End Property
    ''' <summary>
    ''' Stores text only. Nothing here treats it as a count.
    ''' </summary>
    Public Property MeFieldLabelQuantity As String
        Set(value As String)
            Me._MeFieldLabelQuantity = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelQuantity")
            End If
        End Set
        Get
            Return Me._MeFieldLabelQuantity
        End Get
    End Property
    ''' <summary>
    ''' String label with a single-name record.
    ''' </summary>
    Public Property MeFieldLabelDescription As String
        Set(value As String)
            Me._MeFieldLabelDescription = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelDescription")
            End If
        End Set
        Get
            Return Me._MeFieldLabelDescription
        End Get
    End Property
    ''' <summary>
    ''' String label, recorded under its own name.
    ''' </summary>
    Public Property MeFieldLabelPartNumber As String
        Set(value As String)
            Me._MeFieldLabelPartNumber = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelPartNumber")
            End If
        End Set
        Get
            Return Me._MeFieldLabelPartNumber
        End Get
    End Property
    ''' <summary>
    ''' Stores a String. Nothing here parses or checks it as a number.
    ''' </summary>
    Public Property MeFieldLabelListPrice As String
        Set(value As String)
            Me._MeFieldLabelListPrice = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelListPrice")
            End If
        End Set
        Get
            Return Me._MeFieldLabelListPrice
        End Get
    End Property
    ''' <summary>
    ''' Also a String, so text such as a percentage sign is stored unchanged.
    ''' </summary>
    Public Property MeFieldLabelDiscountRate As String
        Set(value As String)
            Me._MeFieldLabelDiscountRate = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelDiscountRate")
            End If
        End Set
        Get
            Return Me._MeFieldLabelDiscountRate
        End Get
    End Property
    ''' <summary>
    ''' String with no numeric parsing, like the other label fields.
    ''' </summary>
    Public Property MeFieldLabelLaborRate As String
        Set(value As String)
            Me._MeFieldLabelLaborRate = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelLaborRate")
            End If
        End Set
        Get
            Return Me._MeFieldLabelLaborRate
        End Get
    End Property
    ''' <summary>
    ''' String label recorded as a single name.
    ''' </summary>
    Public Property MeFieldLabelWholesaleCost As String
        Set(value As String)
            Me._MeFieldLabelWholesaleCost = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelWholesaleCost")
            End If
        End Set
        Get
            Return Me._MeFieldLabelWholesaleCost
        End Get
    End Property
    ''' <summary>
    ''' Separate from MeFieldLabelFooterSubtotal. Setting this label does not change that one.
    ''' </summary>
    Public Property MeFieldLabelSubtotal As String
        Set(value As String)
            Me._MeFieldLabelSubtotal = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelSubtotal")
            End If
        End Set
        Get
            Return Me._MeFieldLabelSubtotal
        End Get
    End Property
    ''' <summary>
    ''' Separate from MeFieldLabelGrandTotal, with its own field and record.
    ''' </summary>
    Public Property MeFieldLabelTotal As String
        Set(value As String)
            Me._MeFieldLabelTotal = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelTotal")
            End If
        End Set
        Get
            Return Me._MeFieldLabelTotal
        End Get
    End Property
    ''' <summary>
    ''' String label with the usual single-name record.
    ''' </summary>
    Public Property MeFieldLabelMaterialCost As String
        Set(value As String)
            Me._MeFieldLabelMaterialCost = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelMaterialCost")
            End If
        End Set
        Get
            Return Me._MeFieldLabelMaterialCost
        End Get
    End Property
    ''' <summary>
    ''' String label, independent of MeFieldLabelOverheadForLabor.
    ''' </summary>
    Public Property MeFieldLabelOverheadForMaterials As String
        Set(value As String)
            Me._MeFieldLabelOverheadForMaterials = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelOverheadForMaterials")
            End If
        End Set
        Get
            Return Me._MeFieldLabelOverheadForMaterials
        End Get
    End Property
    ''' <summary>
    ''' String label recorded under its own name.
    ''' </summary>
    Public Property MeFieldLabelDirectLabor As String
        Set(value As String)
            Me._MeFieldLabelDirectLabor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelDirectLabor")
            End If
        End Set
        Get
            Return Me._MeFieldLabelDirectLabor
        End Get
    End Property
    ''' <summary>
    ''' String label, separate from MeFieldLabelDirectLabor.
    ''' </summary>
    Public Property MeFieldLabelContractLabor As String
        Set(value As String)
            Me._MeFieldLabelContractLabor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelContractLabor")
            End If
        End Set
        Get
            Return Me._MeFieldLabelContractLabor
        End Get
    End Property
    ''' <summary>
    ''' String label, separate from MeFieldLabelOverheadForMaterials.
    ''' </summary>
    Public Property MeFieldLabelOverheadForLabor As String
        Set(value As String)
            Me._MeFieldLabelOverheadForLabor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelOverheadForLabor")
            End If
        End Set
        Get
            Return Me._MeFieldLabelOverheadForLabor
        End Get
    End Property
    ''' <summary>
    ''' String label with a single-name record.
    ''' </summary>
    Public Property MeFieldLabelFeesPermits As String
        Set(value As String)
            Me._MeFieldLabelFeesPermits = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFeesPermits")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFeesPermits
        End Get
    End Property
    ''' <summary>
    ''' Text only. No tax value is computed or stored here.
    ''' </summary>
    Public Property MeFieldLabelSalesTax As String
        Set(value As String)
            Me._MeFieldLabelSalesTax = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelSalesTax")
            End If
        End Set
        Get
            Return Me._MeFieldLabelSalesTax
        End Get
    End Property
    ''' <summary>
    ''' Has its own field, apart from MeFieldLabelSubtotal. Setting both adds two different names.
    ''' </summary>
    Public Property MeFieldLabelFooterSubtotal As String
        Set(value As String)
            Me._MeFieldLabelFooterSubtotal = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFooterSubtotal")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFooterSubtotal
        End Get
    End Property
    ''' <summary>
    ''' String label recorded as one name.
    ''' </summary>
    Public Property MeFieldLabelProfit As String
        Set(value As String)
            Me._MeFieldLabelProfit = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelProfit")
            End If
        End Set
        Get
            Return Me._MeFieldLabelProfit
        End Get
    End Property
    ''' <summary>
    ''' String label, separate from MeFieldLabelTotal.
    ''' </summary>
    Public Property MeFieldLabelGrandTotal As String
        Set(value As String)
            Me._MeFieldLabelGrandTotal = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelGrandTotal")
            End If
        End Set
        Get
            Return Me._MeFieldLabelGrandTotal
        End Get
    End Property
    ''' <summary>
    ''' String label with a single-name record.
    ''' </summary>
    Public Property MeFieldLabelCommonName As String
        Set(value As String)
            Me._MeFieldLabelCommonName = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelCommonName")
            End If
        End Set
        Get
            Return Me._MeFieldLabelCommonName
        End Get
    End Property
    ''' <summary>
    ''' String label, independent of MeFieldLabelCommonName.
    ''' </summary>
    Public Property MeFieldLabelBotanicalName As String
        Set(value As String)
            Me._MeFieldLabelBotanicalName = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelBotanicalName")
            End If
        End Set
        Get
            Return Me._MeFieldLabelBotanicalName
        End Get
    End Property
    ''' <summary>
    ''' Stored as free text with no format check.
    ''' </summary>
    Public Property MeFieldLabelClimateZone As String
        Set(value As String)
            Me._MeFieldLabelClimateZone = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelClimateZone")
            End If
        End Set
        Get
            Return Me._MeFieldLabelClimateZone
        End Get
    End Property
    ''' <summary>
    ''' String label recorded under its own name.
    ''' </summary>
    Public Property MeFieldLabelPlantType As String
        Set(value As String)
            Me._MeFieldLabelPlantType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelPlantType")
            End If
        End Set
        Get
            Return Me._MeFieldLabelPlantType
        End Get
    End Property
    ''' <summary>
    ''' String label with the usual store-then-record order.
    ''' </summary>
    Public Property MeFieldLabelWaterRequirement As String
        Set(value As String)
            Me._MeFieldLabelWaterRequirement = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelWaterRequirement")
            End If
        End Set
        Get
            Return Me._MeFieldLabelWaterRequirement
        End Get
    End Property
    ''' <summary>
    ''' String label with a single-name record.
    ''' </summary>
    Public Property MeFieldLabelExposure As String
        Set(value As String)
            Me._MeFieldLabelExposure = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelExposure")
            End If
        End Set
        Get
            Return Me._MeFieldLabelExposure
        End Get
    End Property
    ''' <summary>
    ''' String label, stored as given.
    ''' </summary>
    Public Property MeFieldLabelSoilPreference As String
        Set(value As String)
            Me._MeFieldLabelSoilPreference = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelSoilPreference")
            End If
        End Set
        Get
            Return Me._MeFieldLabelSoilPreference
        End Get
    End Property
    ''' <summary>
    ''' A String, unlike the Double MePaperHeight, so any text is kept and nothing is converted to a
    ''' length.
    ''' </summary>
    Public Property MeFieldLabelMatureHeight As String
        Set(value As String)
            Me._MeFieldLabelMatureHeight = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelMatureHeight")
            End If
        End Set
        Get
            Return Me._MeFieldLabelMatureHeight
        End Get
    End Property
    ''' <summary>
    ''' A String, so no unit conversion happens here.
    ''' </summary>
    Public Property MeFieldLabelMatureDiameter As String
        Set(value As String)
            Me._MeFieldLabelMatureDiameter = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelMatureDiameter")
            End If
        End Set
        Get
            Return Me._MeFieldLabelMatureDiameter
        End Get
    End Property
    ''' <summary>
    ''' String label recorded as one name.
    ''' </summary>
    Public Property MeFieldLabelGrowthRate As String
        Set(value As String)
            Me._MeFieldLabelGrowthRate = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelGrowthRate")
            End If
        End Set
        Get
            Return Me._MeFieldLabelGrowthRate
        End Get
    End Property
    ''' <summary>
    ''' String label with a single-name record.
    ''' </summary>
    Public Property MeFieldLabelLifeSpan As String
        Set(value As String)
            Me._MeFieldLabelLifeSpan = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelLifeSpan")
            End If
        End Set
        Get
            Return Me._MeFieldLabelLifeSpan
        End Get
    End Property
    ''' <summary>
    ''' String label, stored as given.
    ''' </summary>
    Public Property MeFieldLabelFireResistance As String
        Set(value As String)
            Me._MeFieldLabelFireResistance = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFireResistance")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFireResistance
        End Get
    End Property
    ''' <summary>
    ''' A String rather than a Color, so one assignment records one name with no -R/-G/-B suffixes.
    ''' </summary>
    Public Property MeFieldLabelFoliageColor As String
        Set(value As String)
            Me._MeFieldLabelFoliageColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFoliageColor")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFoliageColor
        End Get
    End Property
    ''' <summary>
    ''' A String like MeFieldLabelFoliageColor, recorded as a single name.
    ''' </summary>
    Public Property MeFieldLabelFallColor As String
        Set(value As String)
            Me._MeFieldLabelFallColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFallColor")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFallColor
        End Get
    End Property
    ''' <summary>
    ''' A String, so its record has no channel suffixes.
    ''' </summary>
    Public Property MeFieldLabelFlowerColor As String
        Set(value As String)
            Me._MeFieldLabelFlowerColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFlowerColor")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFlowerColor
        End Get
    End Property
    ''' <summary>
    ''' String label with a single-name record.
    ''' </summary>
    Public Property MeFieldLabelFlowerSize As String
        Set(value As String)
            Me._MeFieldLabelFlowerSize = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFlowerSize")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFlowerSize
        End Get
    End Property
    ''' <summary>
    ''' String label recorded under its own name.
    ''' </summary>
    Public Property MeFieldLabelFlowerSeason As String
        Set(value As String)
            Me._MeFieldLabelFlowerSeason = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFlowerSeason")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFlowerSeason
        End Get
    End Property
    ''' <summary>
    ''' String label, stored as given.
    ''' </summary>
    Public Property MeFieldLabelFragrance As String
        Set(value As String)
            Me._MeFieldLabelFragrance = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelFragrance")
            End If
        End Set
        Get
            Return Me._MeFieldLabelFragrance
        End Get
    End Property

    ''' <summary>
    ''' Separate from MeFieldLabelGeneral, with a different field and a different recorded name.
    ''' </summary>
    Public Property MeFieldLabelGeneralNotes As String
        Set(value As String)
            Me._MeFieldLabelGeneralNotes = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("MeFieldLabelGeneralNotes")
            End If
        End Set
        Get
            Return Me._MeFieldLabelGeneralNotes
        End Get
    End Property


    ''' <summary>
    ''' String that is stored and recorded like the labels above. Nothing here ties it to the two
    ''' subtype values.
    ''' </summary>
    Public Property LastEquipmentType As String
        Set(value As String)
            Me._LastEquipmentType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("LastEquipmentType")
            End If
        End Set
        Get
            Return Me._LastEquipmentType
        End Get
    End Property
    ''' <summary>
    ''' Setting this does not clear or check LastEquipmentType or LastEquipmentSubType2. The three
    ''' are independent fields.
    ''' </summary>
    Public Property LastEquipmentSubType As String
        Set(value As String)
            Me._LastEquipmentSubType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("LastEquipmentSubType")
            End If
        End Set
        Get
            Return Me._LastEquipmentSubType
        End Get
    End Property
    ''' <summary>
    ''' String setting with a single-name record.
    ''' </summary>
    Public Property LastEquipmentSubType2 As String
        Set(value As String)
            Me._LastEquipmentSubType2 = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("LastEquipmentSubType2")
            End If
        End Set
        Get
            Return Me._LastEquipmentSubType2
        End Get
    End Property
    ''' <summary>
    ''' Any Integer is stored. Nothing here limits it to a set of orientation values.
    ''' </summary>
    Public Property LastTitleBlockOrientation As Integer
        Set(value As Integer)
            Me._LastTitleBlockOrientation = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("LastTitleBlockOrientation")
            End If
        End Set
        Get
            Return Me._LastTitleBlockOrientation
        End Get
    End Property

    ''' <summary>
    ''' Boolean setting. It does not change the other Shadow values, which keep their fields whether
    ''' this is True or False.
    ''' </summary>
    Public Property ShadowVisible As Boolean
        Set(value As Boolean)
            Me._ShadowVisible = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ShadowVisible")
            End If
        End Set
        Get
            Return Me._ShadowVisible
        End Get
    End Property
    ''' <summary>
    ''' Double with no range check. Zero or negative offsets are stored as given.
    ''' </summary>
    Public Property ShadowOffset As Double
        Set(value As Double)
            Me._ShadowOffset = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ShadowOffset")
            End If
        End Set
        Get
            Return Me._ShadowOffset
        End Get
    End Property
    ''' <summary>
    ''' The angle is not normalised. For example, 370 stays 370 and is not wrapped to 10.
    ''' </summary>
    Public Property ShadowAngle As Double
        Set(value As Double)
            Me._ShadowAngle = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ShadowAngle")
            End If
        End Set
        Get
            Return Me._ShadowAngle
        End Get
    End Property

    ''' <summary>
    ''' Integer with no clamp. For example, 150 or -5 is stored unchanged.
    ''' </summary>
    Public Property ShadowOpacity As Integer
        Set(value As Integer)
            Me._ShadowOpacity = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ShadowOpacity")
            End If
        End Set
        Get
            Return Me._ShadowOpacity
        End Get
    End Property

    ''' <summary>
    ''' Boolean setting with the usual single-name record.
    ''' </summary>
    Public Property ShadowClip As Boolean
        Set(value As Boolean)
            Me._ShadowClip = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ShadowClip")
            End If
        End Set
        Get
            Return Me._ShadowClip
        End Get
    End Property
    ''' <summary>
    ''' Indexed Color property backed by pCustomColors. The getter returns a copy of the stored
    ''' structure, so changing that copy does not change the stored entry.
    ''' </summary>
    Public Property CustomColors(ByVal index As Integer) As System.Windows.Media.Color
        Get
            Return Me.pCustomColors(index)
        End Get
        Set(value As System.Windows.Media.Color)
            ' The store runs before the names are added, so an index that makes the store throw
            ' records nothing.
            Me.pCustomColors(index) = value
            If Me.cancelChangedPropertiesEvent = False Then
                ' The index sits between the prefix and the channel suffix. For example, index 3
                ' records CustomColors3-R, CustomColors3-G and CustomColors3-B, and indices 0 to 2
                ' together record nine names.
                Me.changedProperties.Add("CustomColors" & CStr(index) & "-R")
                Me.changedProperties.Add("CustomColors" & CStr(index) & "-G")
                Me.changedProperties.Add("CustomColors" & CStr(index) & "-B")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer setting with no bounds. What each value means is decided by the code that reads it.
    ''' </summary>
    Public Property ASLSelectionType As Integer
        Set(value As Integer)
            Me._ASLSelectionType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLSelectionType")
            End If
        End Set
        Get
            Return Me._ASLSelectionType
        End Get
    End Property
    ''' <summary>
    ''' Independent of ASLSelectionType. Both are plain Integer fields.
    ''' </summary>
    Public Property ASLDescriptionType As Integer
        Set(value As Integer)
            Me._ASLDescriptionType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLDescriptionType")
            End If
        End Set
        Get
            Return Me._ASLDescriptionType
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting. Assigning False still records the name.
    ''' </summary>
    Public Property ASLUseFullDescription As Boolean
        Set(value As Boolean)
            Me._ASLUseFullDescription = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLUseFullDescription")
            End If
        End Set
        Get
            Return Me._ASLUseFullDescription
        End Get
    End Property
    ''' <summary>
    ''' Double offset, stored as given, including negative values.
    ''' </summary>
    Public Property ASLLabelOffset As Double
        Set(value As Double)
            Me._ASLLabelOffset = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLLabelOffset")
            End If
        End Set
        Get
            Return Me._ASLLabelOffset
        End Get
    End Property
    ''' <summary>
    ''' The angle is kept exactly as assigned, with no wrap into 0 to 360.
    ''' </summary>
    Public Property ASLLabelAngle As Double
        Set(value As Double)
            Me._ASLLabelAngle = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLLabelAngle")
            End If
        End Set
        Get
            Return Me._ASLLabelAngle
        End Get
    End Property
    ''' <summary>
    ''' Font name stored as given, separate from MeFont and DimFont.
    ''' </summary>
    Public Property ASLTextFont As String
        Set(value As String)
            Me._ASLTextFont = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLTextFont")
            End If
        End Set
        Get
            Return Me._ASLTextFont
        End Get
    End Property
    ''' <summary>
    ''' Bold, italic and underline are three separate Booleans. Setting all three adds three names.
    ''' </summary>
    Public Property ASLTextBold As Boolean
        Set(value As Boolean)
            Me._ASLTextBold = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLTextBold")
            End If
        End Set
        Get
            Return Me._ASLTextBold
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting, independent of ASLTextBold.
    ''' </summary>
    Public Property ASLTextItalic As Boolean
        Set(value As Boolean)
            Me._ASLTextItalic = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLTextItalic")
            End If
        End Set
        Get
            Return Me._ASLTextItalic
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting, independent of the other two ASL text styles.
    ''' </summary>
    Public Property ASLTextUnderline As Boolean
        Set(value As Boolean)
            Me._ASLTextUnderline = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ASLTextUnderline")
            End If
        End Set
        Get
            Return Me._ASLTextUnderline
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting with a single-name record.
    ''' </summary>
    Public Property AdjustDensogram As Boolean
        Set(value As Boolean)
            Me._AdjustDensogram = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("AdjustDensogram")
            End If
        End Set
        Get
            Return Me._AdjustDensogram
        End Get
    End Property
    ''' <summary>
    ''' Setting the type does not reset or check the Rect, Polar or Path values below. They all keep
    ''' their own fields.
    ''' </summary>
    Public Property ArrayType As Integer
        Set(value As Integer)
            Me._ArrayType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayType")
            End If
        End Set
        Get
            Return Me._ArrayType
        End Get
    End Property
    ''' <summary>
    ''' Integer with no lower bound, so zero or negative row counts are stored unchanged.
    ''' </summary>
    Public Property ArrayRectNumRows As Integer
        Set(value As Integer)
            Me._ArrayRectNumRows = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayRectNumRows")
            End If
        End Set
        Get
            Return Me._ArrayRectNumRows
        End Get
    End Property
    ''' <summary>
    ''' Double spacing, stored as given.
    ''' </summary>
    Public Property ArrayRectRowSpacing As Double
        Set(value As Double)
            Me._ArrayRectRowSpacing = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayRectRowSpacing")
            End If
        End Set
        Get
            Return Me._ArrayRectRowSpacing
        End Get
    End Property
    ''' <summary>
    ''' Separate from ArrayRectNumRows. Setting both adds two names.
    ''' </summary>
    Public Property ArrayRectNumCols As Integer
        Set(value As Integer)
            Me._ArrayRectNumCols = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayRectNumCols")
            End If
        End Set
        Get
            Return Me._ArrayRectNumCols
        End Get
    End Property
    ''' <summary>
    ''' Double spacing, independent of ArrayRectRowSpacing.
    ''' </summary>
    Public Property ArrayRectColSpacing As Double
        Set(value As Double)
            Me._ArrayRectColSpacing = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayRectColSpacing")
            End If
        End Set
        Get
            Return Me._ArrayRectColSpacing
        End Get
    End Property
    ''' <summary>
    ''' The angle is stored without normalisation.
    ''' </summary>
    Public Property ArrayRectRowAngle As Double
        Set(value As Double)
            Me._ArrayRectRowAngle = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayRectRowAngle")
            End If
        End Set
        Get
            Return Me._ArrayRectRowAngle
        End Get
    End Property
    ''' <summary>
    ''' Integer count with no bounds, recorded under its own name.
    ''' </summary>
    Public Property ArrayPolarNumItems As Integer
        Set(value As Integer)
            Me._ArrayPolarNumItems = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayPolarNumItems")
            End If
        End Set
        Get
            Return Me._ArrayPolarNumItems
        End Get
    End Property
    ''' <summary>
    ''' Kept as assigned. For example, 720 stays 720.
    ''' </summary>
    Public Property ArrayPolarAngleToFill As Double
        Set(value As Double)
            Me._ArrayPolarAngleToFill = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayPolarAngleToFill")
            End If
        End Set
        Get
            Return Me._ArrayPolarAngleToFill
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting, separate from ArrayPathRotate.
    ''' </summary>
    Public Property ArrayPolarRotate As Boolean
        Set(value As Boolean)
            Me._ArrayPolarRotate = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayPolarRotate")
            End If
        End Set
        Get
            Return Me._ArrayPolarRotate
        End Get
    End Property
    ''' <summary>
    ''' Integer count, independent of ArrayPolarNumItems.
    ''' </summary>
    Public Property ArrayPathNumItems As Integer
        Set(value As Integer)
            Me._ArrayPathNumItems = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayPathNumItems")
            End If
        End Set
        Get
            Return Me._ArrayPathNumItems
        End Get
    End Property
    ''' <summary>
    ''' Double spacing, stored as given.
    ''' </summary>
    Public Property ArrayPathDesiredSpacing As Double
        Set(value As Double)
            Me._ArrayPathDesiredSpacing = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayPathDesiredSpacing")
            End If
        End Set
        Get
            Return Me._ArrayPathDesiredSpacing
        End Get
    End Property

    ''' <summary>
    ''' Stored on its own. Setting it does not change ArrayPathDesiredSpacing or ArrayPathNumItems.
    ''' </summary>
    Public Property ArrayPathForceEvenSpacing As Boolean
        Set(value As Boolean)
            Me._ArrayPathForceEvenSpacing = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayPathForceEvenSpacing")
            End If
        End Set
        Get
            Return Me._ArrayPathForceEvenSpacing
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting with a single-name record.
    ''' </summary>
    Public Property ArrayPathRotate As Boolean
        Set(value As Boolean)
            Me._ArrayPathRotate = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ArrayPathRotate")
            End If
        End Set
        Get
            Return Me._ArrayPathRotate
        End Get
    End Property
    ''' <summary>
    ''' CategoryAttribute groups this property under Dimensions in a PropertyGrid. It has no effect
    ''' on how the value is stored or recorded.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimPresetLayerPlacement As Integer
        Set(value As Integer)
            Me._DimPresetLayerPlacement = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimPresetLayerPlacement")
            End If
        End Set
        Get
            Return Me._DimPresetLayerPlacement
        End Get
    End Property
    ''' <summary>
    ''' String setting. Nothing here checks that a layer with this name exists.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimPresetLayerName As String
        Set(value As String)
            Me._DimPresetLayerName = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimPresetLayerName")
            End If
        End Set
        Get
            Return Me._DimPresetLayerName
        End Get
    End Property
    ''' <summary>
    ''' Three-channel Color record like the others, under the DimPresetLayerColor prefix.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimPresetLayerColor As System.Windows.Media.Color

        Set(value As System.Windows.Media.Color)
            Me._DimPresetLayerColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimPresetLayerColor-R")
                Me.changedProperties.Add("DimPresetLayerColor-G")
                Me.changedProperties.Add("DimPresetLayerColor-B")
            End If
        End Set
        Get
            Return Me._DimPresetLayerColor
        End Get
    End Property
    ''' <summary>
    ''' The enumeration type does not stop undefined values: a value made with CType from any
    ''' integer is stored, because the setter does not call Enum.IsDefined.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimTextAlignment As CsLeaderAlignment
        Set(value As CsLeaderAlignment)
            Me._DimTextAlignment = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimTextAlignment")
            End If
        End Set
        Get
            Return Me._DimTextAlignment
        End Get
    End Property
    ''' <summary>
    ''' Enumeration nested in CsDimension. Like DimTextAlignment, it is stored without checking that
    ''' the value is defined.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimArrowType As CsDimension.CsArrowType
        Set(value As CsDimension.CsArrowType)
            Me._DimArrowType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimArrowType")
            End If
        End Set
        Get
            Return Me._DimArrowType
        End Get
    End Property
    ''' <summary>
    ''' Integer with no bounds. It is stored separately from DimMeterPrecision.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimFeetPrecision As Integer
        Set(value As Integer)
            Me._DimFeetPrecision = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimFeetPrecision")
            End If
        End Set
        Get
            Return Me._DimFeetPrecision
        End Get
    End Property
    ''' <summary>
    ''' Setting this does not change DimFeetPrecision.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimMeterPrecision As Integer
        Set(value As Integer)
            Me._DimMeterPrecision = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimMeterPrecision")
            End If
        End Set
        Get
            Return Me._DimMeterPrecision
        End Get
    End Property
    ''' <summary>
    ''' Font name stored as given, separate from MeFont and ASLTextFont.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimFont As String
        Set(value As String)
            Me._DimFont = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimFont")
            End If
        End Set
        Get
            Return Me._DimFont
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting, independent of DimFontItalic.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimFontBold As Boolean
        Set(value As Boolean)
            Me._DimFontBold = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimFontBold")
            End If
        End Set
        Get
            Return Me._DimFontBold
        End Get
    End Property
    ''' <summary>
    ''' Boolean setting with a single-name record.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimFontItalic As Boolean
        Set(value As Boolean)
            Me._DimFontItalic = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimFontItalic")
            End If
        End Set
        Get
            Return Me._DimFontItalic
        End Get
    End Property
    ''' <summary>
    ''' Three-channel Color record, under the DimTextColor prefix.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimTextColor As System.Windows.Media.Color
        Set(value As System.Windows.Media.Color)
            Me._DimTextColor = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimTextColor-R")
                Me.changedProperties.Add("DimTextColor-G")
                Me.changedProperties.Add("DimTextColor-B")
            End If
        End Set
        Get
            Return Me._DimTextColor
        End Get
    End Property
    ''' <summary>
    ''' Setting this does not clear or change DimTextColor. Both fields keep their values.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimTextColorByEntity As Boolean
        Set(value As Boolean)
            Me._DimTextColorByEntity = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimTextColorByEntity")
            End If
        End Set
        Get
            Return Me._DimTextColorByEntity
        End Get
    End Property
    ''' <summary>
    ''' Double distance with no range check, stored as given.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimExtensionSnapDistance As Double
        Set(value As Double)
            Me._DimExtensionSnapDistance = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("DimExtensionSnapDistance")
            End If
        End Set
        Get
            Return Me._DimExtensionSnapDistance
        End Get
    End Property
    ''' <summary>
    ''' Has no Category attribute, so a PropertyGrid lists it under its default category rather than
    ''' Dimensions.
    ''' </summary>
    Public Property ChamferType As Integer
        Set(value As Integer)
            Me._ChamferType = value
            If Me.cancelChangedPropertiesEvent = False Then
                Me.changedProperties.Add("ChamferType")
            End If
        End Set
        Get
            Return Me._ChamferType
        End Get
    End Property
End Class
