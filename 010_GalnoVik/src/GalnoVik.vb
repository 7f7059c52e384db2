Imports ADODB
Imports System.IO
Imports System.Drawing.Printing
Imports System.Windows.Documents
Imports System.Windows.Media
Imports System.Windows.Xps.Packaging
Imports GalnoVik.Utility
Imports System.Windows
Imports System.Windows.Controls
Imports System.Collections.ObjectModel

''' <summary>
''' The Project Information class is used to pass values to the ReportGenerator
''' </summary>
Public Class ReportProjectInformation
    ''' <summary>
    ''' Unlike ReportCompanyInformation, these strings have no initial value and are Nothing until
    ''' assigned.
    ''' </summary>
    Public SiteJobNumber As String
    Public SiteName As String
    Public SiteAddress As String
    Public SiteCity As String
    Public SiteState As String
    Public SiteZip As String
    Public ProjectContactName As String
    Public ProjectAddress As String
    Public ProjectCity As String
    Public ProjectState As String
    Public ProjectZip As String
    Public ProjectPhone As String
    Public ProjectEmail As String

    Public OverheadLabor As Double
    Public OverheadMaterials As Double
    Public SalesTax As Double
    Public Profit As Double
    Public FeesPermits As Double

    Public DirectLabor As Double
    Public ContractLabor As Double

    ''' <summary>
    ''' New String(6) creates seven slots, indexed 0 to 6, not six. The description at an index
    ''' belongs to the amount at the same index in CustomExpenses, so resize both together. Unused
    ''' descriptions stay Nothing and unused amounts stay 0.
    ''' </summary>
    Public CustomExpensesDescription As String() = New String(6) {}
    Public CustomExpenses As Double() = New Double(6) {}

End Class

''' <summary>
''' The Settings class stores the final settings chosen by the user
''' </summary>
Public Class ReportSettings
    Public ReportType As ReportType
    Public ReportFormat As ReportFormat
    Public ReportOutput As ReportOutput
    Public PaperOrientation As ReportPaperOrientation
    Public PaperSize As SizeF
    Public ReportFontName As String
    Public TitleFontSize As Double = 0.2
    ''' <summary>
    ''' Font sizes, thicknesses and the grid and bar colours have defaults in inches, as the pages
    ''' are drawn in inches. The colours are WPF colours, not System.Drawing colours. Any other
    ''' colour left unset is the all-zero value, which has zero alpha and draws as fully transparent.
    ''' </summary>
    Public TitleBackgroundColor, TitleTextColor As Windows.Media.Color
    Public GroupFontSize As Double = 0.15
    Public GroupBackgroundColor, GroupTextColor As Windows.Media.Color
    Public ColumnFontSize As Double = 0.125
    Public ColumnBackgroundColor, ColumnTextColor As Windows.Media.Color
    Public ItemTypeFontSize As Double = 0.125
    Public ItemTypeBackgroundColor, ItemTypeTextColor As Windows.Media.Color
    Public ItemFontSize As Double = 0.125
    Public ItemBackgroundColor, ItemTextColor As Windows.Media.Color
    Public GridColor As Windows.Media.Color = Windows.Media.Colors.Gray
    Public GridThickness As Double = 0.01
    Public BarColor As Windows.Media.Color = Windows.Media.Colors.Black
    Public BarThickness As Double = 0.02
    Public HighlightAlternatingItems As Boolean
    Public ItemHighlightColor As Windows.Media.Color
    Public FooterFontSize As Double = 0.1
    Public LandscapeNameDisplay As LandscapeNameDisplayType
    Public TaxDirectLabor As Boolean
    Public ApplyDiscountRate As Boolean
    Public ShowPartNumberInMaterialList As Boolean
    Public ShowGrid As Boolean
    Public ShowPlantCareGeneralNotes As Boolean
    Public Fields As New Collection(Of ReportField)
    Public FieldLabels As New ReportFieldLabels

    ''' <summary>
    ''' Returns whether the selected fields includes a Total field
    ''' </summary>
    Public ReadOnly Property HasTotalField() As Boolean
        Get
            ' When no Total column is found, the getter ends without a Return and so yields False.
            For Each RF As ReportField In Fields
                If RF.Type = ReportFieldType.Total Then Return True
            Next
        End Get
    End Property

End Class

''' <summary>
''' The ReportCompanyInformation class defines the properties for storing information pertaining to the company of the user,
''' and if desired the information to be printed on the landscape reports.
''' </summary>
Public Class ReportCompanyInformation
    ''' <summary>
    ''' Whether to display the company information on the report
    ''' </summary>
    Public ShowCompanyInformation As Boolean = True
    ''' <summary>
    ''' The path to the company logo
    ''' </summary>
    Public CompanyLogo As String = ""
    ''' <summary>
    ''' The Company Name
    ''' </summary>
    Public CompanyName As String = ""
    ''' <summary>
    ''' The Company Address
    ''' </summary>
    Public Address As String = ""
    ''' <summary>
    ''' The Company City
    ''' </summary>
    Public City As String = ""
    ''' <summary>
    ''' The Company State
    ''' </summary>
    Public State As String = ""
    ''' <summary>
    ''' The Company Zip
    ''' </summary>
    Public Zip As String = ""
    ''' <summary>
    ''' The Company Phone
    ''' </summary>
    Public Phone As String = ""
    ''' <summary>
    ''' The Company FAX
    ''' </summary>
    Public Fax As String = ""
    ''' <summary>
    ''' The Company Email
    ''' </summary>
    Public Email As String = ""

End Class

''' <summary>
''' The Field Labels class stores the labels used in the reports.
''' This is a class rather than an array because we gather labels from user preferences in rain.cad
''' </summary>
Public Class ReportFieldLabels
    ''' <summary>
    ''' These defaults remain in effect for any label that is never overwritten from user
    ''' preferences.
    ''' </summary>
    Public MaterialTakeoff As String = "Material Takeoff"
    Public EstimateProposal As String = "Estimate Proposal"
    Public PlantCareTitle As String = "Plant Care Report"

    Public ProjectSiteInformation As String = "Project Site Information"
    Public ProjectContactInformation As String = "Project Contact Information"

    'Plural names
    Public Irrigation As String = "Irrigation"
    Public Landscape As String = "Landscape"
    Public Lighting As String = "Lighting"
    Public Drainage As String = "Drainage"
    Public General As String = "General"

    'Column headings and footer/bar items
    Public Quantity As String = "Quantity"
    Public Description As String = "Description"
    Public PartNumber As String = "Part Number"
    Public ListPrice As String = "List Price"
    'The discount rate as referenced in the column headers
    Public DiscountRate As String = "Discount"
    Public LaborRate As String = "Labor Rate"
    Public WholesaleCost As String = "Wholesale"
    Public Subtotal As String = "Subtotal"
    Public Total As String = "Total"

    'The rest
    Public MaterialCost As String = "Material Cost"
    Public OverheadForMaterials As String = "Overhead For Materials"
    ''' <summary>
    ''' Direct labor
    ''' </summary>
    Public DirectLabor As String = "Direct Labor"
    Public ContractLabor As String = "Contract Labor"
    Public OverheadForLabor As String = "Overhead For Labor"
    Public FeesPermits As String = "Fees/Permits"
    Public SalesTax As String = "Sales Tax"
    ''' <summary>
    ''' The subtotal label that appears before the grand total - we need to differentiate because the other 
    ''' subtotal is used in the columns
    ''' </summary>
    Public FooterSubtotal As String = "Subtotal"
    Public Profit As String = "Profit"
    Public GrandTotal As String = "Grand Total"

    Public CommonName As String = "Common Name"
    Public BotanicalName As String = "Botanical Name"
    Public ClimateZone As String = "Climate Zone"
    Public PlantType As String = "Plant Type"
    Public WaterRequirement As String = "Water Requirement"
    Public Exposure As String = "Exposure"
    Public SoilPreference As String = "Soil Preference"
    Public MatureHeight As String = "Mature Height"
    Public MatureDiameter As String = "Mature Diameter"
    Public GrowthRate As String = "Growth Rate"
    Public LifeSpan As String = "Life Span"
    Public FireResistance As String = "Fire Resistance"
    Public FoliageColor As String = "Foliage Color"
    Public FallColor As String = "Fall Color"
    Public FlowerColor As String = "Flower Color"
    Public FlowerSize As String = "Flower Size"
    Public FlowerSeason As String = "Flower Season"
    Public Fragrance As String = "Fragrance"
    Public GeneralNotes As String = "General Notes"

End Class

''' <summary>
''' The Report Field class stores information regarding each report column
''' </summary>
Public Class ReportField
    Public Type As ReportFieldType = ReportFieldType.Quantity

    ''' <summary>
    ''' The Max Width calculated in the report generator, so we can determine the placement of the item to the left
    ''' </summary>
    Friend MaxWidth As Double

    ''' <summary>
    ''' A field built this way keeps the Quantity type set in its declaration.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal FieldType As ReportFieldType)
        Type = FieldType
    End Sub

    ''' <summary>
    ''' With no As clause this returns Object. Field types without a Case here, such as any type
    ''' added to ReportFieldType later, return Nothing. The label is looked up on
    ''' Settings.FieldLabels on every read and is not stored on the field.
    ''' </summary>
    Public ReadOnly Property DisplayName()
        Get
            Select Case Type
                Case ReportFieldType.Quantity
                    Return Settings.FieldLabels.Quantity
                Case ReportFieldType.Description
                    Return Settings.FieldLabels.Description
                Case ReportFieldType.PartNumber
                    Return Settings.FieldLabels.PartNumber
                Case ReportFieldType.ListPrice
                    Return Settings.FieldLabels.ListPrice
                Case ReportFieldType.DiscountRate
                    Return Settings.FieldLabels.DiscountRate
                Case ReportFieldType.LaborRate
                    Return Settings.FieldLabels.LaborRate
                Case ReportFieldType.WholeSaleCost
                    Return Settings.FieldLabels.WholesaleCost
                Case ReportFieldType.SubTotal
                    Return Settings.FieldLabels.Subtotal
                Case ReportFieldType.Total
                    Return Settings.FieldLabels.Total
            End Select
        End Get

    End Property

End Class

''' <summary>
''' This holds one cell value, located by its row and column index.
''' </summary>
Friend Class ReportHoldCell
    Public RowIndex As Integer
    Public ColumnIndex As Integer
    Public Value As String
End Class

Friend Class ReportImage
    Public ImagePath As String
    ''' <summary>
    ''' This starts as a zero-size Rect at 0,0 until a position and size are assigned.
    ''' </summary>
    Public ImageRect As New Rect
    Public Page As Integer
End Class
