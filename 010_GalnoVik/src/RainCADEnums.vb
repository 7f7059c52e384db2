''' <summary>
''' Value sets used by the report code: report kinds, length units, report field kinds, plant or
''' landscape name display, output format and destination, paper orientation and horizontal text
''' alignment.
''' </summary>
Public Enum ReportType As Integer
    Takeoff = 1
    Estimate = 2
    PlantCare = 3
End Enum

Public Enum UnitType As Integer
    Feet = 0
    Meters = 1
End Enum

Public Enum ReportFieldType As Integer
    Quantity = 0
    Description = 1
    PartNumber = 2
    ListPrice = 3
    DiscountRate = 4
    LaborRate = 5
    WholeSaleCost = 6
    SubTotal = 7
    Total = 8
End Enum

Public Enum LandscapeNameDisplayType As Integer
    Common = 0
    Botanical = 1
End Enum

Public Enum ReportFormat
    XPS = 0
    Excel = 1
    PDF = 2
    CSV = 3
End Enum

Public Enum ReportOutput
    View = 0
    File = 1
End Enum

Public Enum ReportPaperOrientation
    Portrait = 0
    Landscape = 1
End Enum

''' <summary>
''' With no explicit values, Common is 0 and Botanical is 1, the same numbers
''' LandscapeNameDisplayType gives them.
''' </summary>
Public Enum PlantNameDisplay
    Common
    Botanical
End Enum

Public Enum ReportHorizontalTextAlignment
    Left
    Center
    Right
End Enum
