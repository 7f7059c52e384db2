Public Enum IcApplicationType As Integer
    ' This module holds enumerations that are used for the Irricalc application... other enumerations should be defined before
    ' the individual class

    InsideRainCAD = 0
    InsideIXRORIO = 1
    ''' <summary>
    ''' The numbering skips to 10. Keep these values fixed wherever integers are converted back to
    ''' this type.
    ''' </summary>
    StandAlone = 10

End Enum

Public Enum IcPrecipitationRateType As Integer
    ' Used to define the output choice for the Precipitation Rate Screen
    ' These are what pattern to apply to the "average" precip rate so that
    ' you get the minimum precip rate recorded.
    Triangular = 0
    Square = 1
    Rectangular = 2
    SingleRow = 3
    TotalArea = 4
End Enum

Public Enum IcStationEfficiecy As Integer
    ' This is how efficient the irrigation system is... use either UD (user defined) or a
    ' standard set of efficiency if unknown

    UserDefined = 0
    ''' <summary>
    ''' The number in each name is part of the name only. The enum values run 1 to 5.
    ''' </summary>
    Excellent85 = 1
    VeryGood75 = 2
    Good65 = 3
    Fair55 = 4
    Poor45 = 5

End Enum

Public Enum IcPlantFactorCalculationType As Integer
    ' This is how you would like to define the plant factor of your landscape:  User defined (you know your type)
    ' or by percent distribution (used for linking to AreaCalc)

    UserDefined = 0
    LandscapeCoefficientMethod = 1

End Enum

Public Enum IcIrrigationType As Integer
    ' This signifies the type of irrigation that will be used when calculating station defaults.

    Advanced = 0
    Standard = 1
    DripDense = 2
    DripSparse = 3

End Enum

Public Enum IcTotalIrrigatedAreaType As Integer
    ' This is how you would like to view the total irrigated area area
    ' either SQFT/Meters or Acres/Hectors

    SquareFeetOrMeters = 0
    ''' <summary>
    ''' Keep the spelling of members as it stands, because renaming them changes any text produced
    ''' from the enum names.
    ''' </summary>
    AcresOrHectors = 1

End Enum

Public Enum IcFlowType As Integer
    ' If the measurement type needs to be modified based on flow rate... for example some flow rates
    ' are recorded in liters, metric cubic meters or English gallons...
    GPM = 0
    GPH = 1
    LPS = 2
    LPM = 3
    LPH = 4
    CuMPH = 5
End Enum

Public Enum IcSchedulingReportType As Integer
    Full = 0
    Base = 1
    StationInformation = 2

End Enum

Public Enum IcSchedulingSortType As Integer
    ByProgram = 0
    ByStation = 1
End Enum

Public Enum IcReportType As Integer
    Scheduling = 0
    ControllerStationInformation = 1
    MAWA = 2
    APD = 3
    EAWU = 4
End Enum

Public Enum IcUnitType As Integer
    ''' <summary>
    ''' English is 0, which is also the value an uninitialized IcUnitType gets.
    ''' </summary>
    English = 0
    Metric = 1
End Enum
