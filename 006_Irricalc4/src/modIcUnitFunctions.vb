''' <summary>
''' Every conversion here uses English base units (GPM, feet, inches, square feet). The global unitM
''' or izFlowType picks the user's side. Code that calls these must store base values and convert
''' only for input and display.
''' </summary>
Module modIcUnitFunctions


#Region "Unit Conversion"


    ' NAME:         convertGPMflow
    ' DESCRIPTION:  Convert flow amount to Irricalc's standard unit type of English GPM
    '               Typically only called when user enters flow in a type other than GPM (since GPM is default)
    ' UPDATED:      10/08/11

    Public Function convIcFlowFromGPM(ByVal flow As Double) As Double

        ' Convert only if neccesary
        ' Flow type GPM is the base flow type to which all other units are compared / converted regardless of IcUnitType

        Select Case izFlowType

            ' The target unit comes from the global izFlowType. The overload below takes it as an
            ' argument instead, and the two must keep the same factors. If no case matches, the
            ' function falls through and returns 0.
            Case Is = IcFlowType.GPM

                ' No conversion needed
                Return flow

            Case Is = IcFlowType.GPH ' GPM * (1 GPH / 60 GPM)

                Return (flow * 60)

            Case Is = IcFlowType.LPS ' GPM * (1 LPS / 15.85)
                ' For example, 10 GPM gives 0.6309 l/s. The factors here and in convIcFlowToGPM
                ' are rounded separately, so 1 l/s gives 15.85 GPM, which converts back to 0.99998
                ' l/s and not exactly 1.
                Return (flow * 0.06309)

            Case Is = IcFlowType.LPM ' GPM * (1 LPM / 0.264 GPM)

                Return (flow * 3.7854)

            Case Is = IcFlowType.LPH ' GPM * (60GPH / 1 GPM) * (1LPH / 0.264 GPH )

                Return (flow * 60 * 3.7854)

            Case Is = IcFlowType.CuMPH ' CuMPH

                ' For example, 10 GPM gives 2.2713 m^3/h. The reverse factor is 4.4029.
                Return (flow * 0.22713)

        End Select

    End Function

    ' NAME:         convIcFlowFromGPM
    ' DESCRIPTION:  * New Function * Convert flow amount to Irricalc's display unit type
    '               Typically only called when user displays results in a unit besides GPM (which is default)
    ' UPDATED:      10/08/11

    Public Function convIcFlowFromGPM(ByVal flow As Double, _
                                      ByVal flowTypeToConvertTo As IcFlowType) As Double

        ' Flow type GPM is the base flow type to which all other units are compared / converted regardless of IcUnitType

        Select Case flowTypeToConvertTo

            ' This overload is the same table as the one that uses izFlowType, but with the target
            ' passed in. It returns 0 for an unmatched flow type.
            Case Is = IcFlowType.GPM

                ' No conversion needed
                Return flow

            Case Is = IcFlowType.GPH ' GPM * (1 GPH / 60 GPM)

                Return (flow * 60)

            Case Is = IcFlowType.LPS ' GPM * (1 LPS / 15.85)
                Return (flow * 0.06309)

            Case Is = IcFlowType.LPM ' GPM * (1 LPM / 0.264 GPM)

                Return (flow * 3.7854)

            Case Is = IcFlowType.LPH ' GPM * (60GPH / 1 GPM) * (1LPH / 0.264 GPH )

                Return (flow * 60 * 3.7854)

            Case Is = IcFlowType.CuMPH ' CuMPH

                Return (flow * 0.22713)

        End Select

    End Function

    ' NAME:         convertIcFlowToGPM
    ' DESCRIPTION:  * New Function * Convert flow in irricalc to gpm for calculation
    '               This is the base flow Irrical
    ' CREATED:      09/25/08
    ' UPDATED:      10/03/11

    Public Function convIcFlowToGPM(ByVal flow As Double, ByVal flowTypeToConvertFrom As IcFlowType) As Double

        ' Convert only if neccesary
        ' Flow type GPM is the base flow type to which all other units are compared / converted regardless of IcUnitType

        Select Case flowTypeToConvertFrom

            ' This is the inverse of convIcFlowFromGPM. For example, 60 GPH gives 1 GPM, and 600
            ' l/h gives 10 l/min, which is 2.6417 GPM. If no case matches, the result is 0.
            Case Is = IcFlowType.GPM

                Return flow

            Case Is = IcFlowType.GPH

                Return (flow / 60)

            Case Is = IcFlowType.LPS

                Return (flow * 15.85)

            Case Is = IcFlowType.LPM

                Return (flow * 0.26417)

            Case Is = IcFlowType.LPH

                Return (flow / 60 * 0.26417)

            Case Is = IcFlowType.CuMPH

                Return (flow * 4.4029)

        End Select

    End Function

    ' NAME:         convIcUnitsToFeet
    ' DESCRIPTION:  Water distribution system parameter conversion (Lay 4" main, lay 3/4" branch ect)
    ' UPDATED:      07/24/05
    Public Function convIcUnitsToFeet(ByVal units As Double)

        ' With no declared return type this returns Object. If unitM is neither English nor
        ' Metric, it returns Nothing. For example, 10 m gives 32.8084 ft.
        Select Case unitM

            Case Is = IcUnitType.English
                Return (units)

            Case Is = IcUnitType.Metric
                Return (units * 3.28084)

        End Select

    End Function

    ' NAME:        convIcFeetToUnits
    ' DESCRIPTION: Water distribution system parameter conversion (Lay 4" main, lay 3/4" branch ect)
    ' UPDATED:     07/24/05
    Public Function convIcFeetToUnits(ByVal units As Double)

        ' This is the inverse of convIcUnitsToFeet. For example, 32.8084 ft gives 10 m in metric.
        Select Case unitM

            Case Is = IcUnitType.English
                Return (units)

            Case Is = IcUnitType.Metric
                Return (units / 3.28084)

        End Select

    End Function

    ' NAME:        convIcUnitsToInMm
    ' DESCRIPTION: Water distribution system parameter conversion (Lay 4" main, lay 3/4" branch ect)
    ' UPDATED:     07/24/05    
    Public Function convIcUnitsToInMm(ByVal units As Double)

        ' Metric input is taken as millimeters and returned as inches. For example, 50.8 mm gives
        ' 2 in.
        Select Case unitM

            Case Is = IcUnitType.English
                Return (units)

            Case Is = IcUnitType.Metric
                Return (units / 25.4)

        End Select

    End Function

    'NAME:         convIcInMmToUnits()
    'DESCRIPTION:  Convert units of inches or mm to display unit type (reverse of convInMmToUnits)
    'UPDATED:      09/12/04  
    Public Function convIcInMmToUnits(ByVal units As Double)

        ' Inches become millimeters for metric display. For example, 2 in gives 50.8 mm.
        Select Case unitM

            Case Is = IcUnitType.English
                Return (units)

            Case Is = IcUnitType.Metric
                Return (units * 25.4)

        End Select

    End Function

    'NAME:         convIcUnitsToInCm
    'DESCRIPTION:  Convert units from display unit type to base (English) units of in or Cm
    'UPDATED:      09/12/04
    Public Function convIcUnitsToInCm(ByVal units As Double)

        ' Metric input is taken as centimeters and returned as inches. For example, 5.08 cm gives
        ' 2 in.
        Select Case unitM

            Case Is = IcUnitType.English
                Return (units)

            Case Is = IcUnitType.Metric
                Return (units / 2.54)

        End Select

    End Function

    ' NAME:        convIcInCmToUnits
    ' DESCRIPTION: Convert display unit type from base English unit of inches or Cm
    ' UPDATED:     09/12/04  
    Public Function convIcInCmToUnits(ByVal units As Double)

        ' Inches become centimeters for metric display. For example, 2 in gives 5.08 cm.
        Select Case unitM

            Case Is = IcUnitType.English
                Return (units)

            Case Is = IcUnitType.Metric
                Return (units * 2.54)

        End Select

    End Function

    ' NAME:         convTotalAreaToSquareFeet
    ' DESCRIPTION:  Conversion between SQ Ft and acres, hectares, Sq Meters
    ' UPDATED:      10/05/11

    Public Function convTotalAreaToSquareFeet(ByVal area As Double, _
                                              ByVal fromAreaType As IcTotalIrrigatedAreaType) As Double

        ' The base area unit is square feet in both unit systems. Metric input is turned into
        ' square feet here, not square meters. For example, 2 hectares gives 215278 sq ft.
        Select Case unitM

            Case Is = IcUnitType.English

                ' Convert only if entered in area
                Select Case fromAreaType

                    Case Is = IcTotalIrrigatedAreaType.SquareFeetOrMeters
                        Return (area)

                    Case Is = IcTotalIrrigatedAreaType.AcresOrHectors
                        ' See "units.txt" for conversion
                        Return (area * 43560)

                End Select

            ' In metric, SquareFeetOrMeters means square meters, so 100 sq m gives 1076.4 sq ft.
            Case Is = IcUnitType.Metric

                ' Convert only if entered in area
                Select Case fromAreaType

                    Case Is = IcTotalIrrigatedAreaType.SquareFeetOrMeters
                        Return (area * 10.764)

                    Case Is = IcTotalIrrigatedAreaType.AcresOrHectors
                        ' See "units.txt" for conversion
                        Return (area * 107639)

                End Select

        End Select

    End Function

    ' NAME:         convTotalAreaFromSquareFeet
    ' DESCRIPTION:  Conversion between SQ Ft and acres, hectares, Sq Meters
    ' UPDATED:      10/05/11

    Public Function convTotalAreaFromSquareFeet(ByVal area As Double, _
                                                ByVal toAreaType As IcTotalIrrigatedAreaType) As Double

        ' This is the inverse of convTotalAreaToSquareFeet and uses the same factors. Changing one
        ' of them without the other breaks round trips. For example, 43560 sq ft gives 1 acre in
        ' English units.
        Select Case unitM

            Case Is = IcUnitType.English

                ' Convert only if entered in area
                Select Case toAreaType

                    Case Is = IcTotalIrrigatedAreaType.SquareFeetOrMeters
                        Return (area)

                    Case Is = IcTotalIrrigatedAreaType.AcresOrHectors
                        ' See "units.txt" for conversion
                        Return (area / 43560)

                End Select

            Case Is = IcUnitType.Metric

                ' Convert only if entered in area
                Select Case toAreaType

                    Case Is = IcTotalIrrigatedAreaType.SquareFeetOrMeters
                        Return (area / 10.764)

                    Case Is = IcTotalIrrigatedAreaType.AcresOrHectors
                        ' See "units.txt" for conversion
                        Return (area / 107639)

                End Select

        End Select

    End Function

#End Region ' Unit Conversion

#Region "Formatting Information Functions"

    '  NAME:        convRuntime(min)
    '  DESCRIPTION: Convert runtime in min to hr, min fromat * 00
    '  UPDATED:     10/06/11
    Function convRuntime(ByVal min As Double, ByVal showSeconds As Boolean) As String

        Dim hour As Integer
        Dim tempMin As Integer
        Dim timeMin As String

        Try

            If showSeconds Then

                ' The whole part of min becomes the hour field and the fraction is scaled by 60,
                ' so 2.5 gives "2:30" and 2.999 gives "2:59" because of the floor. A value too
                ' large for Integer throws on assignment, and the Catch then returns min as plain
                ' text.
                hour = Math.Floor(min)
                tempMin = Math.Floor((min - hour) * 60)

                ' Minutes below 10 are zero-padded so the minute field is always two digits, for
                ' example "1:05" rather than "1:5".
                If tempMin < 10 Then
                    timeMin = "0" & tempMin
                Else
                    timeMin = tempMin
                End If

                Return (hour & ":" & timeMin)

            Else

                ' CInt rounds half to even, so 2.5 gives "2" and 3.5 gives "4". The Integer result
                ' is turned into a String on return.
                Return (CInt(min))

            End If

        Catch ex As Exception

            ' Any exception, such as overflow into Integer, falls back to the raw number as text,
            ' with no hours or minutes split.
            Return (min)

        End Try

    End Function

    Function convRuntimeHoursAndMinutes(ByVal minutes As Double) As String

        Dim hour As Integer
        Dim tempMin As Integer
        Dim timeMin As String

        Try

            ' Minutes are split into whole hours and leftover whole minutes. For example, 135
            ' gives "2:15" and 125.7 gives "2:05", since the floor drops the partial minute.
            hour = Math.Floor(minutes / 60)
            tempMin = Math.Floor(minutes - (hour * 60))

            If tempMin < 10 Then
                timeMin = "0" & tempMin
            Else
                timeMin = tempMin
            End If

            Return (hour & ":" & timeMin)


        Catch ex As Exception

            ' On failure the String "0" is returned, not "0:00".
            Return (0)

        End Try

    End Function

#End Region ' Formatting Information Functions

#Region "Display Label Functions"

    ' NAME:        funcPrecipRateLabel
    ' DESCRIPTION: Function call to display proper label for precipitation rates
    ' UPDATED:     12/15/03    
    Public Function getIcPrecipRateLabel(Optional ByVal showParenthesese As Boolean = True) As String

        ' When no parenthesis is added, the function value starts as Nothing, and & treats Nothing
        ' as an empty string. If unitM matches neither case, the result is "()" with parentheses
        ' or Nothing without them.
        If showParenthesese Then
            getIcPrecipRateLabel = "("
        End If
        ' mm / hr else inches / hr
        Select Case unitM

            Case Is = IcUnitType.English
                getIcPrecipRateLabel = getIcPrecipRateLabel & "in/hr"
            Case Is = IcUnitType.Metric
                getIcPrecipRateLabel = getIcPrecipRateLabel & "mm/hr"

        End Select

        If showParenthesese Then
            getIcPrecipRateLabel = getIcPrecipRateLabel & ")"
        End If

    End Function

    ' NAME:        getIcFlowLabel()
    ' DESCRIPTION: Function call to display proper label for flow unit
    '              Use global flow type or pass a flow type to get proper label
    ' UPDATED:     05/14/09 
    Public Function getIcFlowLabel(Optional ByVal showParenthesese As Boolean = True) As String

        ' The flow label follows the global izFlowType, and its text must stay in step with the
        ' units that convIcFlowFromGPM produces for that type.
        If showParenthesese Then
            getIcFlowLabel = "("
        End If
        Select Case izFlowType

            Case Is = IcFlowType.GPM
                getIcFlowLabel = getIcFlowLabel & "GPM"
            Case Is = IcFlowType.GPH
                getIcFlowLabel = getIcFlowLabel & "GPH"
            Case Is = IcFlowType.LPS
                getIcFlowLabel = getIcFlowLabel & "l/s"
            Case Is = IcFlowType.LPM
                getIcFlowLabel = getIcFlowLabel & "l/m"
            Case Is = IcFlowType.LPH
                getIcFlowLabel = getIcFlowLabel & "l/h"
            Case Is = IcFlowType.CuMPH
                getIcFlowLabel = getIcFlowLabel & "m^3/h"

        End Select

        If showParenthesese Then
            getIcFlowLabel = getIcFlowLabel & ")"
        End If

    End Function

    ' NAME:        getIrcFlowLabel()
    ' DESCRIPTION: * New Function * Function call to display proper label for flow unit
    '              Takes a flow type to display proper label for display widgets
    ' UPDATED:     09/02/11 
    Public Function getIcFlowLabel(ByVal flowType As IcFlowType, _
                                    Optional ByVal showParenthesese As Boolean = True) As String

        ' This gives the same labels as the overload above, but for a flow type passed in. Display
        ' widgets can use it to show a unit other than the global one.
        If showParenthesese Then
            getIcFlowLabel = "("
        End If
        Select Case flowType

            Case Is = IcFlowType.GPM
                getIcFlowLabel = getIcFlowLabel & "GPM"
            Case Is = IcFlowType.GPH
                getIcFlowLabel = getIcFlowLabel & "GPH"
            Case Is = IcFlowType.LPS
                getIcFlowLabel = getIcFlowLabel & "l/s"
            Case Is = IcFlowType.LPM
                getIcFlowLabel = getIcFlowLabel & "l/m"
            Case Is = IcFlowType.LPH
                getIcFlowLabel = getIcFlowLabel & "l/h"
            Case Is = IcFlowType.CuMPH
                getIcFlowLabel = getIcFlowLabel & "m^3/h"

        End Select

        If showParenthesese Then
            getIcFlowLabel = getIcFlowLabel & ")"
        End If

    End Function

    'NAME:         getIcInCmLabel
    'DESCRIPTION:  Function call to display proper lable for In or Cm
    'UPDATED:      04/21/09 
    Public Function getIcInCmLabel(Optional ByVal showParenthesese As Boolean = True) As String

        ' In metric this label reads "cm", which matches the values from convIcInCmToUnits and not
        ' those from the mm conversions.
        If showParenthesese Then
            getIcInCmLabel = "("
        End If
        Select Case unitM

            Case Is = IcUnitType.English
                getIcInCmLabel = getIcInCmLabel & "in"
            Case Is = IcUnitType.Metric
                getIcInCmLabel = getIcInCmLabel & "cm"

        End Select
        If showParenthesese Then
            getIcInCmLabel = getIcInCmLabel & ")"
        End If

    End Function

    'NAME:         getIcInMmLabel
    'DESCRIPTION:  Function call to display proper lable for In or Mm
    'UPDATED:      04/21/09    
    Public Function getIcInMmLabel(Optional ByVal showParenthesese As Boolean = True) As String

        ' In metric this label reads "mm", which matches convIcInMmToUnits.
        If showParenthesese Then
            getIcInMmLabel = "("
        End If
        Select Case unitM
            Case Is = IcUnitType.English
                getIcInMmLabel = getIcInMmLabel & "in"
            Case Is = IcUnitType.Metric
                getIcInMmLabel = getIcInMmLabel & "mm"
        End Select
        If showParenthesese Then
            getIcInMmLabel = getIcInMmLabel & ")"
        End If

    End Function

    'NAME:         getIcFeetMeterLabel
    'DESCRIPTION:  Function call to display proper lable for Feet or Meters
    'UPDATED:      04/21/09            
    Public Function getIcFeetMeterLabel(Optional ByVal showParenthesese As Boolean = True) As String

        If showParenthesese Then
            getIcFeetMeterLabel = "("
        End If
        Select Case unitM
            Case Is = IcUnitType.English
                getIcFeetMeterLabel = getIcFeetMeterLabel & "ft"
            Case Is = IcUnitType.Metric
                getIcFeetMeterLabel = getIcFeetMeterLabel & "m"
        End Select
        If showParenthesese Then
            getIcFeetMeterLabel = getIcFeetMeterLabel & ")"
        End If

    End Function

    ' NAME:        getSqFeetMeterLabel
    ' DESCRIPTION: Function call to display proper lable for Feet or Meters
    ' UPDATED:     04/21/09         
    Public Function getIcSqFeetMeterLabel(Optional ByVal showParenthesese As Boolean = True) As String

        If showParenthesese Then
            getIcSqFeetMeterLabel = "("
        End If

        ' In metric this label reads "sq m", while areas are stored in square feet and go through
        ' convTotalAreaFromSquareFeet for display.
        Select Case unitM

            Case Is = IcUnitType.English
                getIcSqFeetMeterLabel = getIcSqFeetMeterLabel & "sq ft"
            Case Is = IcUnitType.Metric
                getIcSqFeetMeterLabel = getIcSqFeetMeterLabel & "sq m"

        End Select
        If showParenthesese Then
            getIcSqFeetMeterLabel = getIcSqFeetMeterLabel & ")"
        End If

    End Function

#End Region

#Region "Water Budget IcUnit Translations"

    ' NAME:        modIcWbUnitFunctions.bas
    ' DESCRIPTION: Collection of functions
    '              that control unit type conversions for normal and metric systems (based on global variable unitM)
    ' UPDATED:     07/20/11

    ' NAME:        getMonthName(ByVal month As Integer) As String
    ' DESCRIPTION: Name of month based on month integer (index starting at zero)
    ' UPDATED:     06/--/05
    Function getMonthName(ByVal month As Integer) As String

        ' Months are indexed from zero (0 is January). Any index outside 0 to 11 returns an empty
        ' string.
        Select Case (month)

            Case Is = 0
                getMonthName = ("January")

            Case Is = 1
                getMonthName = ("February")

            Case Is = 2
                getMonthName = ("March")

            Case Is = 3
                getMonthName = ("April")

            Case Is = 4
                getMonthName = ("May")

            Case Is = 5
                getMonthName = ("June")

            Case Is = 6
                getMonthName = ("July")

            Case Is = 7
                getMonthName = ("August")

            Case Is = 8
                getMonthName = ("September")

            Case Is = 9
                getMonthName = ("October")

            Case Is = 10
                getMonthName = ("November")

            Case Is = 11
                getMonthName = ("December")

            Case Else
                getMonthName = ("")

        End Select

    End Function
    ''' <summary>
    ''' This uses the same zero-based index as getMonthName, with three-letter names. Out of range
    ''' gives an empty string.
    ''' </summary>
    Function getAbbreviatedMonthName(ByVal month As Integer) As String

        Select Case (month)

            Case Is = 0
                getAbbreviatedMonthName = ("Jan")

            Case Is = 1
                getAbbreviatedMonthName = ("Feb")

            Case Is = 2
                getAbbreviatedMonthName = ("Mar")

            Case Is = 3
                getAbbreviatedMonthName = ("Apr")

            Case Is = 4
                getAbbreviatedMonthName = ("May")

            Case Is = 5
                getAbbreviatedMonthName = ("Jun")

            Case Is = 6
                getAbbreviatedMonthName = ("Jul")

            Case Is = 7
                getAbbreviatedMonthName = ("Aug")

            Case Is = 8
                getAbbreviatedMonthName = ("Sep")

            Case Is = 9
                getAbbreviatedMonthName = ("Oct")

            Case Is = 10
                getAbbreviatedMonthName = ("Nov")

            Case Is = 11
                getAbbreviatedMonthName = ("Dec")

            Case Else
                getAbbreviatedMonthName = ("")

        End Select

    End Function

    ' NAME:        getNumberOfDays()
    ' DESCRIPTION: Number of days based on month integer (index starting at zero)
    ' UPDATED:     10/05/11
    Public Function getNumberOfDays(ByVal month As Integer) As Double

        ' February is always 28 days, so a sum over indexes 0 to 11 is 365. An index outside 0 to
        ' 11 matches no case and returns 0.
        Select Case month

            Case Is = 0
                getNumberOfDays = 31
            Case Is = 1
                getNumberOfDays = 28
            Case Is = 2
                getNumberOfDays = 31
            Case Is = 3
                getNumberOfDays = 30
            Case Is = 4
                getNumberOfDays = 31
            Case Is = 5
                getNumberOfDays = 30
            Case Is = 6
                getNumberOfDays = 31
            Case Is = 7
                getNumberOfDays = 31
            Case Is = 8
                getNumberOfDays = 30
            Case Is = 9
                getNumberOfDays = 31
            Case Is = 10
                getNumberOfDays = 30
            Case Is = 11
                getNumberOfDays = 31

        End Select

    End Function

    ' NAME:        getIrrigationType()
    ' DESCRIPTION: Irrigation type based on number
    '              If new user selects irrigation type from drop down list
    ' UPDATED:     04/09/03
    Public Function getIrrigationType(ByVal irrigationType As Integer) As String

        ' Indexes 0 to 3 follow the order of the drop-down list. Any other value matches no case
        ' and returns Nothing.
        Select Case irrigationType

            Case Is = IcIrrigationType.Advanced ' Advanced

                getIrrigationType = ("Advanced")

            Case Is = IcIrrigationType.Standard ' Basic

                getIrrigationType = ("Basic")

            Case Is = IcIrrigationType.DripDense ' Micro - Drip

                getIrrigationType = ("Drip Dense")

            Case Is = IcIrrigationType.DripSparse ' Micro - Sprinkler		

                getIrrigationType = ("Drip Sparse")

        End Select

    End Function

    ' NAME:        getSoilType()
    ' DESCRIPTION: Soil name based on "soil type" number
    ' UPDATED:     04/09/03

    Public Function getSoilType(ByVal soilType As Integer) As String

        ' Index 0 is the user-defined soil. A value above 6 or below 0 returns Nothing.
        Select Case soilType

            Case Is = 0

                getSoilType = "User Defined"

            Case Is = 1

                getSoilType = "Coarse Sand"

            Case Is = 2

                getSoilType = "Medium Sand"

            Case Is = 3

                getSoilType = "Fine Sand"

            Case Is = 4

                getSoilType = "Loamy Sand"

            Case Is = 5

                getSoilType = "Sandy Loam"

            Case Is = 6

                getSoilType = "Fine Sandy Loam"

        End Select

    End Function

    ' NAME:        getPercentOfSlope()
    ' DESCRIPTION: Name of percent of slope (moved from mod-table.bas) based on drop down box selection
    ' UPDATED:     04/09/03
    Public Function getPercentOfSlope(ByVal percentOfSlope) As String

        ' The parameter has no declared type, so it is passed as Object. Indexes 0 to 5 follow the
        ' drop-down order, and others return Nothing.
        Select Case percentOfSlope

            Case Is = 0

                getPercentOfSlope = "User Defined"

            Case Is = 1

                getPercentOfSlope = "0 - 4% Slope"

            Case Is = 2

                getPercentOfSlope = "5 - 8% Slope"

            Case Is = 3

                getPercentOfSlope = "9 - 12% Slope"

            Case Is = 4

                getPercentOfSlope = "13 - 16% Slope"

            Case Is = 5

                getPercentOfSlope = "17% - Over"

        End Select

    End Function

    ' NAME:         getSmhc()
    ' DESCRIPTION:  SMHC (soil moisture holding capacity (moved from soil table))
    ' UPDATED:      04/09/03
    Public Function getSmhc(ByVal smhcType As Integer) As String

        ' The leading number in each label is part of the displayed text. This function returns no
        ' numeric value.
        Select Case smhcType

            Case Is = 0

                getSmhc = "User Defined"

            Case Is = 1

                getSmhc = "0.048 Very Coarse"

            Case Is = 2

                getSmhc = "0.073 Coarse"

            Case Is = 3

                getSmhc = "0.104 Moderately Coarse"

            Case Is = 4

                getSmhc = "0.146 Medium and Fine"

            Case Is = 5

                getSmhc = "0.175 Moderately Fine"

        End Select

    End Function

    ' NAME:         getWbResultsLabel(ByVal resultsNumber As Integer) As String
    ' DESCRIPTION:  Return units of water on field not captured by plants
    '               The user can then chose if they want to see gal, ft^ 3, ac ft...
    ' CREATED:      12/30/04
    ' UPDATED:      12/08/05
    Public Function getIcResultsLabel(ByVal resultsNumber As Integer) As String

        ' The results indexes run from 1 to 4, unlike the zero-based month indexes. Any unitM
        ' other than English takes the metric labels.
        If unitM = IcUnitType.English Then

            Select Case resultsNumber

                Case Is = 1
                    getIcResultsLabel = ("gal")

                Case Is = 2
                    getIcResultsLabel = ("ft^3")

                Case Is = 3
                    getIcResultsLabel = ("100 ft^3")

                Case Is = 4
                    getIcResultsLabel = ("acre ft")

                Case Else
                    getIcResultsLabel = ("")

            End Select

        Else
            ' Water on field is in "l" or "m^3" or "ha mm"

            Select Case resultsNumber

                Case Is = 1
                    getIcResultsLabel = ("l")

                Case Is = 2
                    getIcResultsLabel = ("m^3")

                Case Is = 3
                    getIcResultsLabel = ("100 m^3")

                Case Is = 4
                    getIcResultsLabel = ("hectare mm")

                Case Else
                    getIcResultsLabel = ("")

            End Select

        End If

    End Function

    ' NAME:         getWbResultsText(ByVal resultsNumber As Integer) As String
    ' DESCRIPTION:  Return units of water on field not captured by plants
    '               The user can then chose if they want to see gal, ft^ 3, ac ft...
    ' CREATED:      12/30/04
    ' UPDATED:      12/08/05
    Public Function getIcResultsText(ByVal resultsNumber As Integer) As String

        ' This uses the same 1 to 4 index as getIcResultsLabel and gives the long name. Both
        ' functions must keep the same order so that a short label and its long name describe the
        ' same unit.
        If unitM = IcUnitType.English Then

            Select Case resultsNumber

                Case Is = 1
                    getIcResultsText = ("Gallons")

                Case Is = 2
                    getIcResultsText = ("Cubic Feet")

                Case Is = 3
                    getIcResultsText = ("100 Cubic Feet")

                Case Is = 4
                    getIcResultsText = ("Acre Feet")

                Case Else
                    getIcResultsText = ("")

            End Select

        Else
            ' Water on field is in "l" or "m^3" or "ha mm"

            Select Case resultsNumber

                Case Is = 1
                    getIcResultsText = ("Liters")

                Case Is = 2
                    getIcResultsText = ("Cubic Meters")

                Case Is = 3
                    getIcResultsText = ("100 Cubic Meters")

                Case Is = 4
                    getIcResultsText = ("Hectare MM")

                Case Else
                    getIcResultsText = ("")

            End Select

        End If

    End Function

#End Region

End Module
