Imports ADODB
Public Class IcController
    '-------------------------------------
    '  Property Variables Defined Here
    '-------------------------------------
    Public key As String = ""
    Public recordKey As String = ""                 'reference back to database.
    Public manufacturerName As String = ""
    Public name As String = "", description As String = ""
    Public controllerAssignment As String = ""
    Public numberOfStations As Integer
    Public independentProgramming, wateringBudget As Boolean
    Public minimumBudget, maximumBudget, budgetIncrement As Integer
    Public wdOdd, wdEven, wdEvery2ndDay, _
           wdEvery3rdDay, wdEvery5thDay, _
           wdVariable As Boolean
    Public wdVariableNumber, wdCalendarDays1, _
           wdCalendarDays2, wdCalendarDays3 As Integer
    Public programs As New Collection
    Public stations As New Collection
    Public etoData As New IcEtoData

    Private cSchedule As New IcControllerSchedule

    '-------------------------------------
    'Properties
    '-------------------------------------
    Public ReadOnly Property CalculatedSchedule() As IcControllerSchedule
        Get
            Return cSchedule
        End Get
    End Property
    '-------------------------------------
    ' Functions 
    '-------------------------------------
    Public Errors As New Collection
    ''' <summary>
    ''' Steps run in a fixed order. Stations are numbered, copied into the scheduled programs,
    ''' calculated per month, optionally matched per program, totalled, and then have their DBIs
    ''' adjusted.
    ''' </summary>
    Public Function Calculate(ReportType As IcSchedulingReportType) As Boolean
        ' Errors and the scheduled programs are rebuilt on every call, so results from an earlier
        ' call are discarded.
        Errors = New Collection
        ' cSchedule itself is never replaced, so a reference taken from CalculatedSchedule sees
        ' each new result.
        cSchedule.programs = New Collection
        Dim i As Integer

        'Number the stations.
        For i = 1 To stations.Count
            ' Numbering happens before cloning, so numbers are 1-based in collection order.
            stations(i).stationNumber = i
        Next i

        Dim loopingProgram As IcControllerProgram
        Dim pstation As IcStation
        Dim tmpProgram As IcControllerProgram
        Dim tmpStation As IcStation

        ' In independent mode, each station sits alone in its own program. The per-program
        ' matching then has only one station to align.
        If independentProgramming = True Then
            ' if the controller is being programed by the irrigation managers
            ' then the station cycle is as short as possible. 
            i = 0

            'Add to the scheduled program.
            For Each pstation In stations
                tmpProgram = New IcControllerProgram
                tmpProgram.programId = "Independent"
                tmpStation = pstation.Clone
                ' Stations are keyed by station key. A duplicate key within one program makes
                ' Collection.Add raise an error.
                tmpProgram.stations.Add(tmpStation, tmpStation.key)
                cSchedule.programs.Add(tmpProgram)
            Next
        Else
            'Setup structures to hold the data
            cSchedule.programs = New Collection
            For Each loopingProgram In programs
                tmpProgram = loopingProgram.Clone
                tmpProgram.stations = New Collection
                For Each pstation In stations
                    ' A station can be on several programs. It is then cloned into each one, and
                    ' its minutes are later divided among them.
                    If pstation.onProgram(tmpProgram.programId) Then
                        tmpStation = pstation.Clone
                        tmpProgram.stations.Add(tmpStation, tmpStation.key)
                    End If
                Next
                cSchedule.programs.Add(tmpProgram)
            Next
        End If

        'Start calculating data
        calculateStationBase()
        ' Only a Full report runs the matching steps. Other reports keep each station's own DBI
        ' and cycles, even when stations on one program differ.
        If ReportType = IcSchedulingReportType.Full Then
            matchWorstCaseDbiAndCycles()
            matchRuntimesToProgram()
        End If
        calculateTotalRuntimePerMonth()
        ' This must stay after calculateTotalRuntimePerMonth. It changes DBI, so the monthly
        ' totals are built from the DBI values as they were before this step.
        fixDBIs()
        Return True

    End Function
    '-------------------------------------------------
    Private Function calculateStationBase()

        'Ok this looks to be where the station is calculated
        '1. Standard, 2. Advanced, 3. Dense Drip, 4. Sparse Drip

        'Once we have the critical number correct, perform all final
        'calculations on w.1 

        Dim j As Integer
        Dim thisProgram As IcControllerProgram
        Dim stntPrg As IcStation

        Dim et, MPF, cwd, _
            asw, testTotsw,
            testAda, deltaTotsw, netApply, adIfast, tmpAdjTotsw,
            delatNetApp, grossApply, precipMoist, testPmoist, grossAppTime,
            testTimeApp As Double


        '----------------------temp var for standard irrigation type 
        Dim tetl, tStdMf, tcwdl, tDeltaTime, tStdMin, tStdCycles As Double

        '--------testing daily base irrigation...better observation 'nothing is perfect

        '-------------------for dense drip---------------------
        Dim cwd1, rawva, adjustedDenseDripRawva As Double

        Dim precipMoist2 As Double
        Dim emitterSpace, flowUnit, applicationIn As Double
        Dim wUnit, wdDaily, SparseDripLusum, rootZone, supplyRate, sumApply, timeApp, sparseMinutes, sparseCycles, wateringDays, sparseDbi As Double

        For Each thisProgram In cSchedule.programs 'loop through each of the programs.
            ' Months are indexed 0 to 11 for etoData.Rate and the per-month station arrays.
            j = 0 'j keeps track of which month is being worked on.
            Do
                For Each stntPrg In thisProgram.stations

                    Select Case stntPrg.irrigationType

                        Case IcIrrigationType.Advanced 'advanced or Automated
                            'process advanced irrigation
                            '3.	CWD is converted into what the CWD rate would be in one watering day and is stored in c. 
                            '   CWD rate is b divided by the number of watering days in a week, where b = CWD value in inches per week.
                            et = etoData.Rate(j) 'Eto is stored under b
                            ' This is ET per day for the month. It becomes the daily demand once
                            ' multiplied by the station MPF.
                            cwd = et / getNumberOfDays(j)


                            '4.	Parameter MPF is calculated by multiplying the crop factor of the crop using this 
                            '   station with cumulative percent cover number of the crop using this station (from drop down menu). 
                            '   This number is then stored in d. 
                            MPF = cwd * stntPrg.MPF(j)

                            '5.	Total amount of water the root zone can store is converted to inches with each foot of root zone 
                            '   having 1.5 inches of water holding capacity for each foot. 
                            '   This is calculated by multiplying 1.5 with F where F = MRD. Then assign total value to j. 
                            asw = stntPrg.MRD(j) * stntPrg.soilMoistureholdingCapacity

                            '6.	User input allowable depletion percentage (decimal) is placed in n. 
                            '   The cell background has user input cell properties. 
                            'This number can be overwritten by the irrigation designer. 
                            testAda = stntPrg.allowableDepletion
                            '7.	The allowable depletion (inches) is calculated by multiplying j by n. This is stored in e. 
                            deltaTotsw = asw * testAda

                            '8.	If data, Desired Irrigation Time (DTI), is entered by the user, 
                            '   then the irrigation interval calculation (DBI) is also overwritten. 
                            '   Conditional flow for going through the Eto ranges year month by month is entered. 
                            '   Monthly consumptive use is calculated by projected ETo(from spreadsheet) divided by 
                            '   the total watering days per week. 
                            '   User entered data or calculated consumptive use (in i) is picked and placed in f. 

                            If thisProgram.DTI(j) > 0 Then
                                stntPrg.IsDTI(j) = True
                                netApply = thisProgram.DTI(j)
                                ' A DTI is watering days per week, so the interval is 7 / DTI. For
                                ' example, DTI 3 gives 2.33 days. This path skips the rounding
                                ' rules and does not store adjustedAllowableDepletion.
                                netApply = 7 / netApply
                                If deltaTotsw = 0 Or MPF = 0 Then netApply = 0
                            Else
                                stntPrg.IsDTI(j) = False
                                ' Interval in days = allowable depletion / daily demand. For
                                ' example, 1.5 in × 0.5 = 0.75 in, and 0.75 / 0.2 = 3.75.
                                If deltaTotsw <> 0 And MPF <> 0 Then netApply = deltaTotsw / MPF Else netApply = 0

                                '9.	The irrigation interval is calculated by dividing e by f where e = allowable depletion in inches
                                '   and f = consumptive use in inches (both water parameters are encompassed). 
                                '   The calculated irrigation interval is stored in variable i and cell G15 for easy referencing later (round down). 
                                '   The value has been set (conditional format) to be rounded down to the nearest whole number.

                                '   special Conditional: To keep the irrigation interval value below one
                                '   divide i with whole number of i (decimal part) in variable K (eliminate degree of decimal remainders). 
                                '   Periodically the values in i could become enormous 
                                '   since decimal remainder getting smaller and smaller decrease its precision in calculation. 
                                '   Therefore creating number larger than max in decimal
                                '   special statements: If i >= 1 then  remove any decimal value after the whole number (round down) 
                                '   including the whole number value. 
                                '   If i > 0.5 and < 0.9 then (e = .5/i)*e. 
                                '   If i >= .9 then i = 1 and re-adjust e value to e=1/i*e. DBI is preferred to be calculated as 
                                '   a minimum of a daily rate during an entire month(based on warm crop). 
                                '   Therefore whenever irrigation interval appears to be greater than a month, the irrigation interval 
                                '   is set back to a day(one). 
                                '   If values of allowable depletion and water consumption is set to extreme levels or maxed in the 
                                '   root zone area (custom data enter), the program would then calculate the safest 
                                '   methods to assess irrigation which is indicated in the above "special Condition".

                                '10.	If f = 0 then put 1 in i 
                                ' If g increased from 0 then put 1 in i.
                                If netApply >= 1 Then
                                    ' Intervals of 1 or more round down unless the fraction is 0.8
                                    ' or more. For example, 0.75 / 0.2 = 3.75 gives 3 days, and
                                    ' 3.85 gives 4.
                                    testTotsw = netApply - Int(netApply)
                                    If testTotsw >= 0.8 Then
                                        netApply = Int(netApply) + 1
                                    Else
                                        netApply = Int(netApply)
                                    End If
                                ElseIf netApply > 0.5 And netApply < 0.9 Then
                                    ' For intervals strictly between 0.5 and 0.9, the interval is
                                    ' kept and allowable depletion is scaled by 0.5 / interval.
                                    ' For example, 0.6 scales it by 0.833. Intervals of 0.5 or
                                    ' less pass through unchanged.
                                    testAda = 0.5 / netApply * testAda
                                ElseIf netApply >= 0.9 Then
                                    netApply = 1
                                    testAda = 1 / netApply * testAda
                                End If

                                stntPrg.adjustedAllowableDepletion = testAda ' store adjusted allowable depletion 

                                ' With zero root depth, asw and depletion are zero, so netApply
                                ' was 0. Any demand then forces a daily interval.
                                If stntPrg.MRD(j) = 0 And Not MPF = 0 Then netApply = 1
                            End If


                            'If D21 = 0 and then H14 = 0
                            If Not netApply = 0 Then
                                ' When netApply is 0, this month's Minutes, Cycles and DBI are not
                                ' written, and the station keeps its earlier values. IsDTI has
                                ' already been set.
                                adIfast = netApply * MPF

                                '11.	Gross Apply inches is calculated by multiplying d(Cwd) by total i(irrigation interval) and is placed in i. 
                                grossApply = adIfast / stntPrg.stationEfficiency

                                '12.	Net Apply inches is calculated by inserting the projected Eto "ro". 
                                '    This number is divided by 23 times e,the product of average emitter flow rate and hours per day, 
                                '    all divided by the potential root zone surface area available for irrigation at a given time. 
                                '    This quotient is then divided by charted station L (Infiltration Rate). The net Apply cell becomes K20.

                                '('begin temporary DBI
                                '=IF(D27=0,0,(INT(D27/G20)+1*G20))

                                precipMoist = stntPrg.infiltrationRate / stntPrg.precipitationRate * 60

                                'testPmoist (with rounding down) = ('H20/$J$10)
                                'grossAppTime= (('H20/$J$10)-Int('H20/$J$10))*60
                                testPmoist = grossApply / stntPrg.infiltrationRate '"TotalAppTimeNN20
                                ' Worked example: grossApply 0.8 and infiltrationRate 0.5 give
                                ' testPmoist 1.6, so the fraction is 0.6 and cycles round up to
                                ' testTimeApp 2.
                                grossAppTime = testPmoist - Int(testPmoist)
                                testTimeApp = Int(testPmoist) + 1

                                '13.	If grossAppTime (K20) is not a round number then convert into minutes with 60 minutes in an hour. 
                                'TempTimeApp = ((K20-int(K20))*60
                                If grossAppTime <> 0 Then
                                    timeApp = grossAppTime * precipMoist

                                    If Int(testPmoist) <> 0 Then tmpAdjTotsw = timeApp + precipMoist * Int(testPmoist) Else tmpAdjTotsw = timeApp

                                    ' The total run time is kept and spread evenly over the
                                    ' rounded-up cycles. With 20 minutes per full cycle, 0.6 × 20
                                    ' + 20 = 32 minutes, so each of the 2 cycles runs 16 minutes.
                                    deltaTotsw = tmpAdjTotsw / testTimeApp

                                    testPmoist = testTimeApp
                                    precipMoist = deltaTotsw

                                End If

                                'If DBI = 0.5, multiply the number of cycles with the number 2
                                'number of cycles = Round up (Gross Apply  / station 01- Precipitation rate) * 2
                                If netApply = 0.5 Then
                                    testPmoist = testPmoist * 2
                                End If

                                'If DBI < 0.5 then number of cycles = Round up (Gross Apply / station stat. – Precipitation rate) * min charted
                                If netApply < 0.5 Then
                                    ' These half-day cases must run before netApply is raised to 1
                                    ' below. After that raise, the 0.5 and below-0.5 tests could
                                    ' no longer match.
                                    testPmoist = MPF / (stntPrg.precipitationRate / 60) / precipMoist
                                End If


                                'If DBI = 0 then make = 1
                                'If DBI <> 0 then 
                                If netApply < 1 Then netApply = 1

                                '---------------------------------------------------------------------
                                'new code to make sure we don't feed stations bogus data.
                                If Double.IsNaN(precipMoist) Or Double.IsInfinity(precipMoist) Or Double.IsNaN(testPmoist) Or Double.IsInfinity(testPmoist) Or Double.IsNaN(netApply) Or Double.IsInfinity(netApply) Then
                                    ' Division by a zero rate or efficiency gives NaN or Infinity
                                    ' rather than raising an error. All three outputs are zeroed
                                    ' together so the station never gets a mixed result.
                                    precipMoist = 0
                                    testPmoist = 0
                                    netApply = 0
                                End If

                                ' A station on several programs is cloned into each one, so its
                                ' minutes are divided among them. For example, 30 minutes on 2
                                ' programs gives 15 per program.
                                stntPrg.Minutes(j) = precipMoist / stntPrg.getNumberOfPrograms() 'taking care of the dual entry.
                                stntPrg.Cycles(j) = testPmoist
                                stntPrg.DBI(j) = netApply

                            End If

                        Case IcIrrigationType.Standard 'standard irrigation

                            'standard irrigation type calculation
                            stntPrg.IsDTI(j) = True
                            '1.	Projected ETo is entered by the user into b. 
                            tetl = etoData.Rate(j)
                            tStdMf = tetl * stntPrg.MPF(j)
                            tStdMin = tStdMf / (stntPrg.precipitationRate * stntPrg.stationEfficiency) * 60
                            ' This is the number of watering days in the month. With
                            ' getNumberOfDays(j) = 28 and DTI 3, it is 28 / 7 × 3 = 12.
                            tcwdl = getNumberOfDays(j) / 7 * thisProgram.DTI(j)

                            ' Worked example: ET 1.4 × MPF 0.8 = 1.12 in, and 1.12 / (1.5 × 0.7) ×
                            ' 60 = 64 minutes. Spread over 12 watering days, that is 5.33 minutes
                            ' each. A DTI of 0 makes this Infinity or NaN, which the guard below
                            ' turns into zeros.
                            tStdMin = tStdMin / tcwdl
                            tStdCycles = 1

                            ' Standard stations always get one cycle and use the DTI as their DBI.
                            tDeltaTime = thisProgram.DTI(j)

                            ' A DTI of 0 or a zero rate gives NaN or Infinity. All three outputs
                            ' are then zeroed together.
                            If Double.IsNaN(tStdMin) Or Double.IsInfinity(tStdMin) Or Double.IsNaN(tStdCycles) Or Double.IsInfinity(tStdCycles) Or Double.IsNaN(tDeltaTime) Or Double.IsInfinity(tDeltaTime) Then
                                tStdMin = 0
                                tStdCycles = 0
                                tDeltaTime = 0
                            End If

                            stntPrg.Minutes(j) = tStdMin
                            stntPrg.Cycles(j) = tStdCycles
                            stntPrg.DBI(j) = tDeltaTime

                        Case IcIrrigationType.DripDense   'dense drip irrigation type

                            emitterSpace = stntPrg.emitterSpacing
                            flowUnit = stntPrg.emitterFlowRate * 60
                            ' Worked example: flow 0.5 × 60 = 30, and 231 × 30 / (18 × 18) =
                            ' 21.39. With efficiency 0.9, the adjusted value is 19.25.
                            rawva = 231 * flowUnit / (emitterSpace * emitterSpace)
                            adjustedDenseDripRawva = rawva * stntPrg.stationEfficiency  'adjusting water requirement for zone due to station efficiency
                            wUnit = etoData.Rate(j)
                            wdDaily = wUnit / getNumberOfDays(j)
                            'number of application and used for equation only in this section
                            applicationIn = wdDaily * stntPrg.MPF(j)

                            rootZone = stntPrg.MRD(j) * stntPrg.soilMoistureholdingCapacity

                            testAda = stntPrg.allowableDepletion

                            supplyRate = rootZone * testAda 'available water to apply - ASW

                            'check if numberOfIrrigationDays has been entered and is a number
                            If thisProgram.DTI(j) > 0 Then
                                stntPrg.IsDTI(j) = True
                                netApply = thisProgram.DTI(j)
                                netApply = 7 / netApply
                                If supplyRate = 0 Or applicationIn = 0 Then netApply = 0
                            Else
                                stntPrg.IsDTI(j) = False
                                If Not supplyRate = 0 And Not applicationIn = 0 Then netApply = supplyRate / applicationIn Else netApply = 0

                                If netApply >= 1 Then
                                    testPmoist = netApply - Int(netApply)
                                    If testPmoist >= 0.8 Then
                                        netApply = Int(netApply) + 1
                                    Else
                                        netApply = Int(netApply)
                                    End If
                                ElseIf netApply > 0.5 And netApply < 0.9 Then
                                    testAda = 0.5 / netApply * testAda
                                ElseIf netApply >= 0.9 Then
                                    netApply = 1
                                    testAda = 1 / netApply * testAda
                                End If

                                stntPrg.adjustedAllowableDepletion = testAda 'adjusted allowable depletion

                                If stntPrg.MRD(j) = 0 And Not applicationIn = 0 Then netApply = 1
                            End If

                            'ddadb min and cycles
                            If Not netApply = 0 Then
                                cwd1 = netApply * applicationIn 'Gross apply
                                delatNetApp = cwd1 / stntPrg.stationEfficiency
                                ' Here the minutes per cycle use adjustedDenseDripRawva where
                                ' Advanced uses precipitationRate. The netApply < 0.5 case below
                                ' still uses precipitationRate.
                                precipMoist = stntPrg.infiltrationRate / adjustedDenseDripRawva * 60
                                grossApply = delatNetApp / stntPrg.infiltrationRate
                                testPmoist = grossApply - Int(grossApply)
                                precipMoist2 = Int(grossApply) + 1

                                If testPmoist <> 0 Then
                                    timeApp = testPmoist * precipMoist
                                    If Int(grossApply) <> 0 Then tmpAdjTotsw = timeApp + precipMoist * Int(grossApply) Else tmpAdjTotsw = timeApp 'net app time

                                    ' testAda is reused here as scratch space. This is only safe
                                    ' because adjustedAllowableDepletion was already stored above.
                                    testAda = tmpAdjTotsw / precipMoist2 'assigned ddaad value to total sw for min computation
                                    grossApply = precipMoist2
                                    precipMoist = testAda
                                End If


                                'If DBI = 0.5, multiply the number of cycles with the number 2
                                'number of cycles = Round up (Gross Apply  / station stat. – Precipitation rate) * 2
                                If netApply = 0.5 Then grossApply = grossApply * 2


                                'If DBI < 0.5 then number of cycles = Round up (net fast apply stat. / station stat. – Precipitation rate) * min charted
                                If netApply < 0.5 Then grossApply = applicationIn / (stntPrg.precipitationRate / 60) / precipMoist

                                'If DBI = 0 then make = 1
                                'If DBI <> 0 then 
                                If netApply < 1 Then netApply = 1

                                '---------------------------------------------------------------------
                                'new code to make sure we don't feed stations bogus data.
                                If Double.IsNaN(precipMoist) Or Double.IsInfinity(precipMoist) Or Double.IsNaN(grossApply) Or Double.IsInfinity(grossApply) Or Double.IsNaN(netApply) Or Double.IsInfinity(netApply) Then
                                    ' Same guard as Advanced: NaN or Infinity from a zero rate,
                                    ' spacing or efficiency zeroes all three outputs.
                                    precipMoist = 0
                                    grossApply = 0
                                    netApply = 0
                                End If

                                ' Split the minutes among the programs this station is on, as in
                                ' Advanced.
                                stntPrg.Minutes(j) = precipMoist / stntPrg.getNumberOfPrograms() 'taking care of dual entry
                                stntPrg.Cycles(j) = grossApply
                                stntPrg.DBI(j) = netApply

                            End If

                        Case IcIrrigationType.DripSparse 'sparse drip
                            '====================   SparseDrip   ==========================================
                            stntPrg.IsDTI(j) = True
                            'Variable + values set
                            'T13 = Projected Eto data entered by user 
                            wUnit = etoData.Rate(j)
                            wdDaily = wUnit / getNumberOfDays(j)

                            'T14 = 1 number of application
                            applicationIn = wdDaily * stntPrg.MPF(j)


                            'L14 = calculated Lusum 
                            SparseDripLusum = 0.7854 * (stntPrg.diameterOfPlantCanopy * stntPrg.diameterOfPlantCanopy)


                            'R14 = A14*C14*1000 (no. of application * mpf in gallon) 
                            sumApply = 0.623 * SparseDripLusum * applicationIn / stntPrg.stationEfficiency

                            'M14 = R14/(C14*60)
                            timeApp = sumApply / (stntPrg.totalFlowRateAtPlant * 60)

                            'NUMBER OF CYCLES
                            'M14 in O14 
                            sparseMinutes = timeApp * 60
                            ' sparseMinutes is written to Minutes, Cycles is always 1, and
                            ' sparseDbi is the DTI written to DBI.
                            wateringDays = getNumberOfDays(j) / 7 * thisProgram.DTI(j)  'Used_Days=1/7*DTI
                            ' This step scales the daily minutes by days / watering days, which
                            ' works out to 7 / DTI. For example, 10 minutes a day with DTI 2 gives
                            ' 35 minutes per run. A DTI of 0 gives Infinity, which the guard
                            ' zeroes.
                            sparseMinutes = getNumberOfDays(j) / wateringDays * sparseMinutes
                            'Q14 daily irrigation

                            sparseCycles = 1
                            sparseDbi = thisProgram.DTI(j)

                            If Double.IsNaN(sparseMinutes) Or Double.IsInfinity(sparseMinutes) Or Double.IsNaN(sparseCycles) Or Double.IsInfinity(sparseCycles) Or Double.IsNaN(sparseDbi) Or Double.IsInfinity(sparseDbi) Then
                                sparseMinutes = 0
                                sparseCycles = 0
                                sparseDbi = 0
                            End If

                            stntPrg.Minutes(j) = sparseMinutes / stntPrg.getNumberOfPrograms() 'taking care of dual entry  
                            stntPrg.Cycles(j) = sparseCycles
                            stntPrg.DBI(j) = sparseDbi       'D-Apply= W14 Moisture Content Sparse Drip

                    End Select
                Next
                j = j + 1 'looping thru each month.
            Loop Until j >= 12
        Next
    End Function
    '-------------------------------------------------
    Private Function matchWorstCaseDbiAndCycles()
        Dim j As Integer
        Dim thisProgram As IcControllerProgram
        Dim pStation As IcStation

        Dim lowestDBI, highestCycles As Double

        '1. Next we have to sumulate imputting the data into the controller
        '2. We have to start with the minimum adfast and do the daily irrigation
        '   interval checks first.
        '3. We have to do comprehensive calculation to make sure all the program
        '   data is not overrunning the controller programs.

        'Below is where the final settings are done. 
        'when making changes make note of them.

        '1. Now all the adfast values have been set. Set the Smallest one with a daily irrigation time greater than 1 for the other zones. 
        '2.	IF the daily irrigation time got modified then also make sure the total cycles is one.


        'Now run through evry home on a program and pickt the zone with the lowest daily irrigation
        'then set all the others to it.
        For Each thisProgram In cSchedule.programs 'loop through each of the programs.
            ' Programs holding any Standard or Sparse station are skipped, because those stations
            ' take their DBI straight from the DTI.
            If thisProgram.hasStandard = False And thisProgram.hasSparse = False Then 'do not do this for standard or sparse types.
                j = 0
                'look at this month on this program for the lowest daily irrigation time.
                'then set all the stations to it.
                Do
                    '--------------------------------
                    'step one: Set the daily irrigation time to the lowest.
                    lowestDBI = 99999
                    ' All stations on one program must share one interval and one cycle count. The
                    ' interval is the smallest DBI, snapped down to a day count the controller
                    ' offers.
                    For Each pStation In thisProgram.stations
                        If pStation.DBI(j) < lowestDBI Then
                            lowestDBI = pStation.DBI(j)
                        End If
                    Next

                    'now sent the daily irrigation time to the lower available days.
                    lowestDBI = getHighestAvailableDbi(Int(lowestDBI))
                    ' The DBI is rounded down first, so the interval never exceeds the computed
                    ' one. For example, 3.5 (DTI 2) becomes 3.
                    For Each pStation In thisProgram.stations
                        'store our max
                        pStation.setNewDbiAndRecalcMinutes(j, lowestDBI)
                    Next

                    '--------------------------------
                    'step two: set the cycles to the max.
                    highestCycles = 1
                    ' The shared cycle count is the highest among the stations, with a floor of 1.
                    For Each pStation In thisProgram.stations
                        If pStation.Cycles(j) > highestCycles Then
                            highestCycles = pStation.Cycles(j)
                        End If
                    Next

                    'get the lower of the submitted cycles or the maximum cycles per day allowed.
                    If highestCycles > thisProgram.startTimes Then highestCycles = thisProgram.startTimes
                    ' startTimes caps the shared cycle count. A program with startTimes 0 ends up
                    ' with 0 cycles.
                    For Each pStation In thisProgram.stations
                        pStation.setNewCyclesAndRecalcMinutes(j, highestCycles)
                    Next

                    j = j + 1 'incerment the month variable
                Loop Until j >= 12

            End If
        Next
        '-------------------------------------------------------------------------END FINAL SETTING

    End Function
    '-------------------------------------------------
    Private Sub matchRuntimesToProgram()
        Dim tstRes As Boolean = False
        Dim j As Integer
        Dim thisProgram As IcControllerProgram
        Dim pStation As IcStation
        Dim highestCycles, lowestDBI, newDBI As Double

        'Now we run though all the programs and look months and assign stations 
        'to programs to maximize working time during the peak hours of the day.
        For Each thisProgram In cSchedule.programs 'loop through each of the programs.

            'month by month...
            j = 0
            Do
                'step one: Set the MINUTES runtime so we fit within the peak times.
                tstRes = False
                ' Add a cycle to every station on the program until no station runs longer than
                ' the maximum. Each pass asks for one more than the highest cycles among the
                ' stations still over the limit. The loop stops when that value reaches
                ' startTimes.
                Do Until tstRes = True
                    tstRes = True 'status flag
                    highestCycles = 0

                    For Each pStation In thisProgram.stations
                        If pStation.Minutes(j) > thisProgram.maximum Then
                            tstRes = False
                            If pStation.Cycles(j) > highestCycles Then highestCycles = pStation.Cycles(j) 'store our max
                        End If
                    Next

                    If tstRes = False Then 'we do not fit in our time period...so now we add an extra cycle.
                        If highestCycles < thisProgram.startTimes Then
                            For Each pStation In thisProgram.stations
                                pStation.setNewCyclesAndRecalcMinutes(j, highestCycles + 1)
                            Next
                        Else
                            Exit Do
                        End If
                    End If
                Loop

                'step two: Set the DBI higher so we fit within the peak times.
                'this does not apply to programs with Standard or Sparse irrigation types.
                If thisProgram.hasStandard = False And thisProgram.hasSparse = False Then
                    tstRes = False
                    Do Until tstRes = True
                        tstRes = True 'status flag
                        lowestDBI = 99999

                        For Each pStation In thisProgram.stations
                            If pStation.Minutes(j) > thisProgram.maximum Then
                                tstRes = False
                                If pStation.DBI(j) < lowestDBI Then lowestDBI = pStation.DBI(j) 'store our max
                            End If
                        Next

                        If tstRes = False Then 'we do not fit in our time period...so now we add an extra cycle.
                            ' DBI is lowered, not raised: the next offered interval below the
                            ' lowest over-limit DBI is applied to every station. For example, with
                            ' a lowest DBI of 4 and CalendarDays1 = 6, the new DBI is 3. A DBI of
                            ' 1 or less cannot go lower.
                            If lowestDBI > 1 Then
                                newDBI = getHighestAvailableDbi(lowestDBI - 1)
                                ' getHighestAvailableDbi never returns less than 1, except in the
                                ' variable-day case. This check makes each pass strictly lower the
                                ' DBI, so the loop always ends.
                                If newDBI >= lowestDBI Then Exit Do

                                For Each pStation In thisProgram.stations
                                    pStation.setNewDbiAndRecalcMinutes(j, newDBI)
                                Next
                            Else
                                Exit Do
                            End If
                        End If
                    Loop
                End If

                'incerment the month variable
                j = j + 1
            Loop Until j >= 12

        Next
    End Sub
    '-------------------------------------------------
    Private Sub calculateTotalRuntimePerMonth()
        Dim j As Integer

        'Finally, store the total runtime per day/cycle for each month on the program
        For j = 0 To 11
            Dim tDDADb, tDDADbPiece As Double
            Dim thisProgram As IcControllerProgram
            Dim pStation As IcStation

            tDDADb = 0
            'do it for all months
            Try
                For Each thisProgram In cSchedule.programs
                    For Each pStation In thisProgram.stations
                        If pStation.irrigationType = IcIrrigationType.Standard Or thisProgram.DTI(j) > 0 Then
                            ' With a DTI, watering days = getNumberOfDays(j) / 7 × DTI. For
                            ' example, 10 min × 2 cycles × (31 / 7 × 3) = 265.7 minutes for the
                            ' month.
                            tDDADbPiece = pStation.Minutes(j) * pStation.Cycles(j) * (getNumberOfDays(j) / 7 * thisProgram.DTI(j))
                        Else
                            ' Without a DTI, watering days = getNumberOfDays(j) / DBI. For
                            ' example, 30 / 3 = 10 days. A DBI of 0 gives Infinity, or NaN with
                            ' zero minutes, which is dropped below.
                            tDDADbPiece = pStation.Minutes(j) * pStation.Cycles(j) * (getNumberOfDays(j) / pStation.DBI(j))
                        End If
                        If System.Double.IsInfinity(tDDADbPiece) Or System.Double.IsNaN(tDDADbPiece) Then tDDADbPiece = 0
                        tDDADb = tDDADb + tDDADbPiece
                    Next
                Next
            Catch ex As Exception
                ' Any exception zeroes the whole month's total, not just the station being added.
                tDDADb = 0
            End Try

            'write the total in the appropriate month.
            cSchedule.totalRuntimePerMonth(j) = tDDADb
        Next
    End Sub
    '-------------------------------------------------
    Private Sub fixDBIs()
        Dim j As Integer
        Dim thisProgram As IcControllerProgram
        Dim pStation As IcStation

        For Each thisProgram In cSchedule.programs
            For j = 0 To 11
                'so when using the variable select drop down. and the number of starts per day is 1 
                'prior to adjusting the minimum ADFast values. The end result was that the SOD
                'did not reflect the actual starts per day. The once per day option is not available in the 
                'DBI clock (only the 1 timer option)
                'Step 2. Once you have exited the drop down in step 1. Blue actuals selected. 
                'The SOD corrects itself. 
                'If you enter a high number manually in any equipment cell on a program without using the drop down menu. 
                'The ADFast value is correct, but the SOD does not. It stays the same as the minimum ADFast value until
                'you go to another cell. When you leave the cell then it corrects to the appropriate DBI.

                For Each pStation In thisProgram.stations
                    Select Case pStation.irrigationType
                        Case IcIrrigationType.Advanced
                            If thisProgram.DTI(j) > 0 Then
                                pStation.DBI(j) = thisProgram.DTI(j)
                            Else
                                ' Advanced and dense-drip stations without a DTI have their DBI
                                ' lowered by one, then clamped at zero below. With a DTI, the DBI
                                ' is replaced by the DTI itself.
                                pStation.DBI(j) -= 1
                            End If
                        Case IcIrrigationType.DripDense
                            If thisProgram.DTI(j) > 0 Then
                                pStation.DBI(j) = thisProgram.DTI(j)
                            Else
                                pStation.DBI(j) -= 1
                            End If
                    End Select
                    ' Standard and sparse stations are only clamped here. Their DBI already equals
                    ' the DTI.
                    If pStation.DBI(j) < 0 Then pStation.DBI(j) = 0
                Next
            Next
        Next
    End Sub
    '-------------------------------------
    Private Function getHighestAvailableDbi(monthlyDbi As Integer) As Integer
        ' This returns the largest interval no greater than monthlyDbi that the watering-day
        ' options allow, starting from 1. Calendar-day settings allow their divisors, so 6 allows
        ' 1, 2, 3 and 6. Odd, even and every-2nd allow 2. The variable option is checked last and
        ' can override the others. If wdVariableNumber ≥ monthlyDbi, the result is exactly
        ' monthlyDbi, even when that is 0. Otherwise the result is wdVariableNumber if that is
        ' larger.
        Dim i As Integer
        Dim bestAvailable As Integer = 1

        'check the calendar days.
        If wdCalendarDays1 > 0 Then
            For i = 1 To wdCalendarDays1
                ' An exact division means i is a divisor of the calendar-day count. For example, 6
                ' / 3 leaves no fraction.
                If wdCalendarDays1 / i - Int(wdCalendarDays1 / i) = 0 Then
                    If i <= monthlyDbi And i > bestAvailable Then
                        bestAvailable = i
                    End If
                End If
            Next
        End If

        If wdCalendarDays2 > 0 Then
            For i = 1 To wdCalendarDays2
                If wdCalendarDays2 / i - Int(wdCalendarDays2 / i) = 0 Then
                    If i <= monthlyDbi And i > bestAvailable Then
                        bestAvailable = i
                    End If
                End If
            Next
        End If

        If wdCalendarDays3 > 0 Then
            For i = 1 To wdCalendarDays3
                If wdCalendarDays3 / i - Int(wdCalendarDays3 / i) = 0 Then
                    If i <= monthlyDbi And i > bestAvailable Then
                        bestAvailable = i
                    End If
                End If
            Next
        End If

        'check the odd/even day options
        If wdOdd = True Or wdEven = True Or wdEvery2ndDay = True Then
            ' Odd, even and every-2nd-day all give a 2-day interval.
            If 2 <= monthlyDbi And 2 > bestAvailable Then
                bestAvailable = 2
            End If
        End If

        If wdEvery3rdDay = True Then
            If 3 <= monthlyDbi And 3 > bestAvailable Then
                bestAvailable = 3
            End If
        End If

        If wdEvery5thDay = True Then
            If 5 <= monthlyDbi And 5 > bestAvailable Then
                bestAvailable = 5
            End If
        End If

        'and last check the variable days (we set as max number of days)
        If wdVariable = True Then
            'use the biggest value to be economical.
            If wdVariableNumber >= monthlyDbi Then bestAvailable = monthlyDbi Else _
            If bestAvailable < wdVariableNumber And wdVariableNumber > bestAvailable Then bestAvailable = wdVariableNumber
        End If

        Return bestAvailable
    End Function
    '-------------------------------------------------
    Private Function keyCommand(ByRef iConn As Connection, sSql As String, keyValue As Object) As Command
        Dim cmd As New Command
        cmd.ActiveConnection = iConn
        cmd.CommandText = sSql
        cmd.CommandType = CommandTypeEnum.adCmdText
        ' Every query here has exactly one "?" placeholder. The value is bound as a wide string of
        ' up to 255 characters.
        cmd.Parameters.Append(cmd.CreateParameter("KeyValue", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, keyValue))
        Return cmd
    End Function
    '-------------------------------------------------
    Public Function setController(ByRef iConn As Connection,
                                  dbKey As String) As Boolean

        Dim ctrlDs, mDs, cpsDs As New Recordset
        Dim sSql, sSql2 As String
        Dim thisProgram As IcControllerProgram

        sSql = "SELECT * FROM Controllers WHERE [Key] = ?"
        ' A missing controller returns False and loads nothing.
        ctrlDs.Open(keyCommand(iConn, sSql, dbKey), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If ctrlDs.EOF = False And ctrlDs.BOF = False Then

            sSql2 = "SELECT * FROM ControllerManufacturers WHERE [Key] = ?"
            ' A controller whose manufacturer row is missing also returns False, and no fields or
            ' programs are loaded.
            mDs.Open(keyCommand(iConn, sSql2, ctrlDs.Fields("ManufacturerKey").Value), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            If mDs.EOF = False And mDs.BOF = False Then
                'pull our main data.
                key = dbKey
                ' key and recordKey both take dbKey, and save finds the row by recordKey.
                recordKey = dbKey
                manufacturerName = mDs.Fields("Name").Value
                name = ctrlDs.Fields("Description").Value
                ' description is always cleared on load. name comes from the Description column.
                description = ""
                numberOfStations = ctrlDs.Fields("NumberOfStations").Value
                wateringBudget = ctrlDs.Fields("WaterBudget").Value
                minimumBudget = ctrlDs.Fields("MinimumBudget").Value
                maximumBudget = ctrlDs.Fields("MaximumBudget").Value
                budgetIncrement = ctrlDs.Fields("BudgetIncrement").Value

                wdOdd = ctrlDs.Fields("Odd").Value
                wdEven = ctrlDs.Fields("Even").Value
                wdEvery2ndDay = ctrlDs.Fields("Every2ndDay").Value
                wdEvery3rdDay = ctrlDs.Fields("Every3rdDay").Value
                wdEvery5thDay = ctrlDs.Fields("Every5thDay").Value
                wdVariable = ctrlDs.Fields("Variable").Value
                wdVariableNumber = ctrlDs.Fields("NumberOfVariableDays").Value
                wdCalendarDays1 = ctrlDs.Fields("CalendarDays1").Value
                wdCalendarDays2 = ctrlDs.Fields("CalendarDays2").Value
                wdCalendarDays3 = ctrlDs.Fields("CalendarDays3").Value

                'look up the controller program infos.
                sSql2 = "SELECT * FROM ControllerProgramStarts WHERE ControllerKey = ? ORDER BY ProgramId ASC"
                ' Rows are read in ProgramId order, and that order carries into the scheduled
                ' programs.
                cpsDs.Open(keyCommand(iConn, sSql2, dbKey), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

                Do Until cpsDs.EOF = True
                    thisProgram = New IcControllerProgram
                    thisProgram.key = cpsDs.Fields("Key").Value
                    ' Key is read outside the Try, so a failure there propagates.
                    Try
                        thisProgram.programId = cpsDs.Fields("ProgramId").Value
                        thisProgram.startTimes = cpsDs.Fields("StartTimes").Value
                        thisProgram.minimum = cpsDs.Fields("Minimum").Value
                        thisProgram.maximum = cpsDs.Fields("Maximum").Value
                        thisProgram.increment = cpsDs.Fields("Increment").Value
                        thisProgram.looping = cpsDs.Fields("Looping").Value
                    Catch ex As Exception
                        ' Any other field failure still adds the program, but with id "Error" and
                        ' zero limits.
                        thisProgram.programId = "Error"
                        thisProgram.startTimes = 0
                        thisProgram.minimum = 0
                        thisProgram.maximum = 0
                        thisProgram.increment = 0
                        thisProgram.looping = 0
                    End Try
                    ' Programs are appended to the existing collection. Loading twice into the
                    ' same object adds the rows again.
                    programs.Add(thisProgram)
                    cpsDs.MoveNext()
                Loop
                cpsDs.Close()

                setController = True
            Else
                setController = False
            End If

            mDs.Close()
        Else
            setController = False
        End If

        ctrlDs.Close()
    End Function
    Public Sub save(ByRef iConn As Connection)
        Dim ctrlDs As New Recordset
        Dim sSql As String

        sSql = "SELECT * FROM Controllers WHERE [Key] = ?"
        ' adOpenKeyset and adLockOptimistic give an updatable cursor for Update.
        ctrlDs.Open(keyCommand(iConn, sSql, recordKey), , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        ' If no row matches recordKey, nothing is written. Name, manufacturer and programs are
        ' never written back.
        If ctrlDs.EOF = False And ctrlDs.BOF = False Then

            'save the main data.
            ctrlDs.Fields("NumberOfStations").Value = numberOfStations
            ctrlDs.Fields("WaterBudget").Value = wateringBudget
            ctrlDs.Fields("MinimumBudget").Value = minimumBudget
            ctrlDs.Fields("MaximumBudget").Value = maximumBudget
            ctrlDs.Fields("BudgetIncrement").Value = budgetIncrement
            ctrlDs.Fields("Odd").Value = wdOdd
            ctrlDs.Fields("Even").Value = wdEven
            ctrlDs.Fields("Every2ndDay").Value = wdEvery2ndDay
            ctrlDs.Fields("Every3rdDay").Value = wdEvery3rdDay
            ctrlDs.Fields("Every5thDay").Value = wdEvery5thDay
            ctrlDs.Fields("Variable").Value = wdVariable
            ctrlDs.Fields("NumberOfVariableDays").Value = wdVariableNumber
            ctrlDs.Fields("CalendarDays1").Value = wdCalendarDays1
            ctrlDs.Fields("CalendarDays2").Value = wdCalendarDays2
            ctrlDs.Fields("CalendarDays3").Value = wdCalendarDays3
            ctrlDs.Update()

        End If
        ctrlDs.Close()
    End Sub

End Class
