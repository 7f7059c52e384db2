' Converts values between the app's English and metric units, formats lengths and money as text,
' and translates colors, pens, brushes and bitmaps between WPF (System.Windows.Media) and GDI+
' (System.Drawing). Many of the length, pressure and flow helpers read the global csApp.Units on
' every call, so the same input gives a different result once that setting changes. In English
' mode those helpers pass values through, and in metric mode they scale them. Paired functions
' such as convFeetToUnits and convUnitsToFeet are inverses, so a value taken through one and back
' ends up close to where it started. Brush conversion also needs the entity whose path bounds the
' gradient or texture is laid over.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Math
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Module modConversions
    ''' <summary>
    ''' In English mode the value is returned unchanged; in metric mode feet become meters, so 10 ft
    ''' gives 3.048.
    ''' </summary>
    Function convFeetToUnits(feet As Double) As Double
        If csApp.Units = CsUnits.English Then
            convFeetToUnits = feet
        Else
            convFeetToUnits = feet * 0.3048
        End If
    End Function
    ''' <summary>
    ''' Inverse of convFeetToUnits: metric drawing units are meters, so 3.048 gives about 10.0
    ''' (3.048 × 3.28084 = 9.99999...); English values pass through.
    ''' </summary>
    Function convUnitsToFeet(drawingUnits As Double) As Double
        If csApp.Units = CsUnits.English Then
            convUnitsToFeet = drawingUnits
        Else
            convUnitsToFeet = drawingUnits * 3.28084
        End If
    End Function
    ''' <summary>
    ''' Converts regardless of csApp.Units by dividing by 3.28084 ft per meter, so 10 ft gives about
    ''' 3.048 m.
    ''' </summary>
    Function convFeetToMeters(feet As Double) As Double
        convFeetToMeters = feet / 3.28084
    End Function
    Function convMetersToFeet(meters As Double) As Double
        convMetersToFeet = meters * 3.28084
    End Function
    ''' <summary>
    ''' Uses 0.092903 square meters per square foot, so 1 m² gives about 10.764 ft².
    ''' </summary>
    Function convSquareMetersToSquareFeet(meters As Double) As Double
        convSquareMetersToSquareFeet = meters / 0.092903
    End Function
    Function convSquareFeetToSquareMeters(feet As Double) As Double
        convSquareFeetToSquareMeters = feet * 0.092903
    End Function
    ''' <summary>
    ''' Uses a fixed 25.4 mm per inch whatever csApp.Units holds, so 50.8 mm gives 2 in.
    ''' </summary>
    Function convMmToInches(mm As Double) As Double
        convMmToInches = mm / 25.4
    End Function
    Function convInchesToMm(inches As Double) As Double
        convInchesToMm = inches * 25.4
    End Function
    ''' <summary>
    ''' Reads the input as millimeters in metric mode and as inches in English mode, and returns
    ''' inches either way: 25.4 becomes 1 in metric mode and stays 25.4 in English mode.
    ''' </summary>
    Function convInMmToInches(units As Double) As Double
        If csApp.Units = CsUnits.English Then
            convInMmToInches = units
        Else
            convInMmToInches = units / 25.4
        End If
    End Function
    ''' <summary>
    ''' Reverse of convInMmToInches: in metric mode 2 inches become 50.8 mm.
    ''' </summary>
    Function convInchesToInMm(inches As Double) As Double
        If csApp.Units = CsUnits.English Then
            convInchesToInMm = inches
        Else
            convInchesToInMm = inches * 25.4
        End If
    End Function
    ''' <summary>
    ''' Same pattern with centimeters: in metric mode 5.08 becomes 2 inches.
    ''' </summary>
    Function convInCmToInches(units As Double) As Double
        If csApp.Units = CsUnits.English Then
            convInCmToInches = units
        Else
            convInCmToInches = units / 2.54
        End If
    End Function
    Function convInchesToInCm(inches As Double) As Double
        If csApp.Units = CsUnits.English Then
            convInchesToInCm = inches
        Else
            convInchesToInCm = inches * 2.54
        End If
    End Function
    ''' <summary>
    ''' Formats a length held in drawing units (feet or meters, by csApp.Units) for display, and NaN
    ''' gives an empty string. isDimensionText selects the document's dimension precision instead of
    ''' the app-wide readout precision. English text is either architectural feet-and-inches or
    ''' plain decimal feet, as chosen by the document's FeetDisplayFormat, and metric text is
    ''' decimal meters.
    ''' </summary>
    Function convUnitsToDisplayText(units As Double, ByRef doc As CsDocument, Optional isDimensionText As Boolean = False) As String
        If Double.IsNaN(units) Then
            Return ""
        Else
            Dim dPrecision As Integer
            If csApp.Units = CsUnits.English Then
                'called by dimensions or plain text readouts.
                If Not isDimensionText Then
                    dPrecision = csApp.Settings.FeetPrecision 'use app precision
                Else
                    dPrecision = doc.DocumentSettings.DimFeetPrecision  'use document precision
                End If
                If doc.DocumentSettings.FeetDisplayFormat = CsFeetFormat.ArchitectualFormat Then
                    'showing architectual text
                    Dim dTotalFeet As Double = Math.Abs(units)
                    Dim inches As Double
                    Dim feet As Integer
                    Dim inchesSign As Double
                    Dim totalFeetReadout As String = ""
                    If units < 0 Then
                        inchesSign = -1.0
                        totalFeetReadout = "-"
                    End If
                    ' Whole feet are the floor of the magnitude, and the remainder times 12 gives
                    ' the inches, so 5.5 ft splits into 5 and 6.0.
                    feet = Math.Floor(dTotalFeet)
                    inches = (dTotalFeet - Math.Floor(dTotalFeet)) * 12.0
                    ' Rounding to the display precision can reach a full foot, which would
                    ' otherwise print as 12 inches, so it is carried into feet. With precision 2,
                    ' 5.9999 ft leaves 11.9988 in, which rounds to 12.00, so the text becomes 6'.
                    ' Inches that round to zero are cleared so that no zero inch part shows.
                    If Math.Round(inches, dPrecision) = 12 Then
                        inches = 0.0
                        feet = feet + 1
                    ElseIf Math.Round(inches, dPrecision) = 0 Then
                        inches = 0.0
                    End If
                    ' Feet-only text appears when the inch part is zero, and below one foot only
                    ' inches are shown. At precision 2, 0.5 ft gives 6.00", -2.5 ft gives -2'
                    ' 6.00", and zero prints as 0.00".
                    If feet > 0 Then
                        If inches > 0 Then
                            Return totalFeetReadout & feet & "' " & Math.Round(inches, dPrecision).ToString("F" & dPrecision) & """"
                        Else
                            Return totalFeetReadout & feet & "'"
                        End If
                    Else
                        Return totalFeetReadout & Math.Round(inches, dPrecision).ToString("F" & dPrecision) & """"
                    End If
                Else
                    'showing decimal feet
                    Return Math.Round(units, dPrecision).ToString("F" & dPrecision)
                End If
            Else
                ' Metric readouts use one more decimal place than the stored precision setting, so
                ' a MeterPrecision of 2 shows 3.048 with three places.
                If Not isDimensionText Then
                    dPrecision = csApp.Settings.MeterPrecision + 1
                Else
                    dPrecision = doc.DocumentSettings.DimMeterPrecision + 1
                End If
                Return Math.Round(units, dPrecision).ToString("F" & dPrecision)
            End If
        End If
    End Function
    ''' <summary>
    ''' Formats a length given in inches as architectural feet and inches, so 30 gives 2' 6".
    ''' dPrecision is never assigned, so it stays 0 and inches round to whole numbers without a
    ''' fixed decimal format: 29.7 gives 2' 6".
    ''' </summary>
    Function convDecimalInchesToArchitectualDisplayText(units As Double) As String
        Dim dTotalFeet As Double = Math.Abs(units / 12)
        Dim inches As Double
        Dim feet As Integer
        Dim inchesSign As Double
        Dim dPrecision As Integer
        Dim totalFeetReadout As String = ""
        If Double.IsNaN(units) Then
            Return ""
        End If
        If units < 0 Then
            inchesSign = -1.0
            totalFeetReadout = "-"
        End If

        feet = Math.Floor(dTotalFeet)
        inches = (dTotalFeet - Math.Floor(dTotalFeet)) * 12.0
        ' As in convUnitsToDisplayText, rounding up to 12 inches carries into feet: 35.8 leaves
        ' 11.8 inches, which rounds to 12, so the text is 3'.
        If Math.Round(inches, dPrecision) = 12 Then
            inches = 0.0
            feet = feet + 1
        ElseIf Math.Round(inches, dPrecision) = 0 Then
            inches = 0.0
        End If
        If feet > 0 Then
            If inches > 0 Then
                Return totalFeetReadout & feet & "' " & Math.Round(inches, dPrecision) & """"
            Else
                Return totalFeetReadout & feet & "'"
            End If
        Else
            Return totalFeetReadout & Math.Round(inches, dPrecision) & """"
        End If
    End Function
    ''' <summary>
    ''' Converts a psi value into the display unit; metric mode gives bar, so 100 psi shows as
    ''' 6.89422.
    ''' </summary>
    Function convPressure(pressure As Double) As Double
        If csApp.Units = CsUnits.English Then
            convPressure = pressure
        Else
            convPressure = pressure * 0.0689422
        End If
    End Function
    ''' <summary>
    ''' Inverse of convPressure: in metric mode a bar reading becomes psi, with 1 bar giving
    ''' 14.504952, and English values pass through.
    ''' </summary>
    Function convPressureToPsi(pressure As Double) As Double
        If csApp.Units = CsUnits.English Then
            convPressureToPsi = pressure
        Else
            convPressureToPsi = pressure * 14.504952
        End If
    End Function
    ''' <summary>
    ''' Applies the same psi and bar factors as convPressure and convPressureToPsi, but whatever
    ''' csApp.Units holds.
    ''' </summary>
    Function convPsiToBars(pressure As Double) As Double
        convPsiToBars = pressure * 0.0689422
    End Function
    Function convBarsToPsi(pressure As Double) As Double
        convBarsToPsi = pressure * 14.504952
    End Function
    ''' <summary>
    ''' Metric mode has two display units, chosen by FlowDisplayUnits. For Liters_Minute each gallon
    ''' per minute becomes 3.7854 L/min, so 10 gpm shows as 37.854; the other unit scales by
    ''' 0.2271245.
    ''' </summary>
    Function convFlow(flow As Double) As Double
        If csApp.Units = CsUnits.English Then
            convFlow = flow
        Else
            If csApp.Settings.FlowDisplayUnits = CsFlowDisplayUnits.Liters_Minute Then
                convFlow = flow * 3.7854
            Else
                convFlow = flow * 0.2271245
            End If
        End If
    End Function
    ''' <summary>
    ''' Reverses convFlow using the same setting; 4.40287 is about 1/0.2271245, so a round trip
    ''' returns close to the starting value.
    ''' </summary>
    Function convFlowToGpm(flow As Double) As Double
        If csApp.Units = CsUnits.English Then
            convFlowToGpm = flow
        Else
            If csApp.Settings.FlowDisplayUnits = CsFlowDisplayUnits.Liters_Minute Then
                convFlowToGpm = flow / 3.7854
            Else
                convFlowToGpm = flow * 4.40287
            End If
        End If
    End Function
    ''' <summary>
    ''' Multiplies by 60 in both modes, and metric mode also turns gallons into liters: 0.5 gives 30
    ''' in English mode and 113.562 in metric mode.
    ''' </summary>
    Function convLowVolumeFlow(flow As Double) As Double
        If csApp.Units = CsUnits.English Then
            convLowVolumeFlow = flow * 60
        Else
            convLowVolumeFlow = (flow * 60) * 3.7854
        End If
    End Function
    ''' <summary>
    ''' Reverse of convLowVolumeFlow: divides by 60, and in metric mode multiplies by 0.26417
    ''' gallons per liter, so 113.562 gives about 0.5.
    ''' </summary>
    Function convLowVolumeFlowToGpm(flow As Double) As Double
        If csApp.Units = CsUnits.English Then
            convLowVolumeFlowToGpm = flow / 60
        Else
            convLowVolumeFlowToGpm = (flow / 60) * 0.26417
        End If
    End Function
    ''' <summary>
    ''' 180 degrees gives PI and PI/2 radians give 90; no wrapping into a range is done.
    ''' </summary>
    Function convDegreeToRadian(angle As Double) As Double
        convDegreeToRadian = angle * PI / 180.0
    End Function
    Function convRadianToDegree(radian As Double) As Double
        convRadianToDegree = radian / PI * 180.0
    End Function
    ''' <summary>
    ''' Copies alpha and the three color channels unchanged, and the overload below does the
    ''' reverse, so colors round-trip exactly.
    ''' </summary>
    Function convColor(MediaColor As System.Windows.Media.Color) As System.Drawing.Color
        convColor = System.Drawing.Color.FromArgb(MediaColor.A, MediaColor.R, MediaColor.G, MediaColor.B)
    End Function
    Function convColor(DrawingColor As System.Drawing.Color) As System.Windows.Media.Color
        convColor = System.Windows.Media.Color.FromArgb(DrawingColor.A, DrawingColor.R, DrawingColor.G, DrawingColor.B)
    End Function
    ''' <summary>
    ''' Writes alpha first, as in "255,0,128,255", which is the four-part form that
    ''' convStringToMediaColor reads back.
    ''' </summary>
    Function convColorToString(MediaColor As System.Windows.Media.Color) As String
        convColorToString = MediaColor.A & "," & MediaColor.R & "," & MediaColor.G & "," & MediaColor.B
    End Function
    ''' <summary>
    ''' Three parts are read as opaque R,G,B and four parts as A,R,G,B. Any other part count, or a
    ''' part CByte cannot convert (text, or a number outside 0 to 255), gives black.
    ''' </summary>
    Function convStringToMediaColor(colorString As String) As System.Windows.Media.Color
        Dim temp As String()
        temp = colorString.Split(","c)
        If temp.Length = 3 Then
            Try
                convStringToMediaColor = System.Windows.Media.Color.FromRgb(CByte(temp(0)), CByte(temp(1)), CByte(temp(2)))
            Catch ex As Exception
                convStringToMediaColor = System.Windows.Media.Colors.Black
            End Try
        ElseIf temp.Length = 4 Then
            Try
                convStringToMediaColor = System.Windows.Media.Color.FromArgb(CByte(temp(0)), CByte(temp(1)), CByte(temp(2)), CByte(temp(3)))
            Catch ex As Exception
                convStringToMediaColor = System.Windows.Media.Colors.Black
            End Try
        Else
            convStringToMediaColor = System.Windows.Media.Colors.Black
        End If
    End Function
    ''' <summary>
    ''' ColorTranslator.ToWin32 packs only R, G and B, so alpha is lost; convIntegerToMediaColor
    ''' builds an opaque color from such a value.
    ''' </summary>
    Function convMediaColorToInteger(mediaColor As System.Windows.Media.Color) As Integer
        Try
            convMediaColorToInteger = ColorTranslator.ToWin32(convColor(mediaColor))
        Catch ex As Exception

        End Try
    End Function
    Function convIntegerToMediaColor(intColor As Integer) As System.Windows.Media.Color
        Try
            convIntegerToMediaColor = convColor(ColorTranslator.FromWin32(intColor))
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Formats an amount with two decimal places, using the current culture's decimal separator.
    ''' </summary>
    Function convCurr(currNumber As Double) As String
        Dim currNum As Double
        currNum = Math.Round(currNumber, 2)
        ' The decimal 1.1 (11 with scale 1) is turned into text by the current culture, and the
        ' second character of that text is the culture's decimal separator, such as '.' or ','.
        Dim MyDecimal As Decimal = New Decimal(11, 0, 0, False, 1)
        Dim locDecimalSeperater As String = Mid(MyDecimal, 2, 1)

        Dim parsednum As String = Int(currNum)
        Dim TenCents As Double = currNum - Int(currNum)
        ' Whole amounts get the separator and "00" appended, so 12 gives 12.00.
        If TenCents = 0 Then
            parsednum = currNum & locDecimalSeperater & "00"
        Else
            ' Otherwise the fraction is scaled by 10, and a remainder left after dropping the
            ' integer part means a hundredths digit exists. For 12.34 the fraction 0.34 becomes
            ' 3.4, leaving 0.4, so 12.34 is used as it is. For 12.3 it becomes 3.0, leaving 0, so
            ' a trailing 0 gives 12.30. Rounding to 2 places absorbs floating error such as
            ' 3.39999.
            TenCents = Math.Round(TenCents * 10, 2)
            TenCents = TenCents - Int(TenCents)
            If TenCents > 0 Then
                parsednum = Math.Round(currNum, 2)
            Else
                parsednum = Math.Round(currNum, 2) & "0"
            End If
        End If
        convCurr = parsednum
    End Function
    ''' <summary>
    ''' Carries over only the pen color, wrapped in a SolidColorBrush, and the width.
    ''' </summary>
    Function convPen(cpen As System.Drawing.Pen) As System.Windows.Media.Pen
        convPen = New Windows.Media.Pen(New SolidColorBrush(System.Windows.Media.Color.FromArgb(cpen.Color.A, cpen.Color.R, cpen.Color.G, cpen.Color.B)), cpen.Width)
    End Function
    ''' <summary>
    ''' A Nothing pen gives Nothing, and the WPF pen's brush must be a SolidColorBrush for the
    ''' assignment below to succeed. An empty dash list gives a solid pen; otherwise the dashes are
    ''' copied into a custom GDI+ pattern. Both libraries measure dash lengths in multiples of the
    ''' pen width, so the values copy without scaling.
    ''' </summary>
    Function convPen(cpen As System.Windows.Media.Pen) As System.Drawing.Pen
        If cpen Is Nothing Then
            Return Nothing
        Else
            Dim pen As System.Drawing.Pen
            Dim mediabrush As SolidColorBrush
            mediabrush = cpen.Brush
            pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(mediabrush.Color.A, mediabrush.Color.R, mediabrush.Color.G, mediabrush.Color.B), cpen.Thickness)
            If cpen.DashStyle.Dashes.Count = 0 Then
                pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            Else
                Dim floats(cpen.DashStyle.Dashes.Count - 1) As Single
                pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
                ' Flat caps keep each dash at exactly its listed length.
                pen.DashCap = System.Drawing.Drawing2D.DashCap.Flat
                For i = 0 To cpen.DashStyle.Dashes.Count - 1
                    floats(i) = cpen.DashStyle.Dashes(i)
                Next
                pen.DashPattern = floats
            End If
            Return pen
        End If
    End Function
    Function convBrush(cbrush As System.Drawing.Brush) As System.Windows.Media.Brush
        If cbrush Is Nothing Then
            convBrush = Nothing
        End If
    End Function
    ''' <summary>
    ''' Converts a WPF brush to GDI+ by choosing a branch from the runtime type name, with ent
    ''' supplying the path bounds that gradients and textures are laid over. A brush type not named
    ''' in the cases returns Nothing, as does a Nothing brush.
    ''' </summary>
    Function convBrush(cBrush As System.Windows.Media.Brush, ent As CsEntity) As System.Drawing.Brush
        If cBrush IsNot Nothing Then
            Select Case cBrush.GetType.Name
                Case "SolidColorBrush"
                    Dim mycolor As SolidColorBrush
                    mycolor = cBrush
                    convBrush = New SolidBrush(System.Drawing.Color.FromArgb(mycolor.Color.A, mycolor.Color.R, mycolor.Color.G, mycolor.Color.B))
                Case "LinearGradientBrush"
                    Dim mycolor As System.Windows.Media.LinearGradientBrush
                    Dim drawingcolor As Drawing2D.LinearGradientBrush
                    mycolor = cBrush
                    Dim angle As Double
                    ' The gradient direction, from StartPoint to EndPoint, decides which corner of
                    ' the bounds the GDI+ gradient starts from.
                    angle = getAngle(mycolor.StartPoint, mycolor.EndPoint)
                    Dim mybounds As Rect
                    mybounds = ent.Path.Bounds
                    Dim maxLength As Double
                    ' Half the bounds diagonal, doubled below, gives a length that reaches past
                    ' the bounds from any corner.
                    maxLength = Sqrt(Pow(mybounds.Width, 2) + Pow(mybounds.Height, 2)) / 2
                    Dim pointA As Point
                    Dim pointB As Point
                    Dim pointT As Point
                    Dim nearestdist As Double = 9999999999999.0
                    Dim furthestdist As Double = -9999999999999.0
                    Dim point1 As Point
                    Dim point2 As Point
                    ' Each quadrant starts at the corner the gradient leaves from: 0 to 90 uses
                    ' the top-left, 90 to 180 the top-right, 180 to 270 the bottom-right and 270
                    ' to 360 the bottom-left. pointA and pointB lie on either side of that corner
                    ' at the angle minus and plus 90. The opposite corner's distance, found by
                    ' nearestPointDistance against them, becomes the length of the run from point1
                    ' to point2.
                    If angle >= 0 And angle <= 90 Then
                        pointT = New Point(mybounds.X, mybounds.Y)
                        pointA = getPointPolar(pointT, maxLength * 2, angle - 90)
                        pointB = getPointPolar(pointT, maxLength * 2, angle + 90)

                        maxLength = nearestPointDistance(New Point(mybounds.X + mybounds.Width, mybounds.Y + mybounds.Height), pointA, pointB)
                        point1 = pointT
                        point2 = getPointPolar(point1, maxLength, angle)
                    ElseIf angle > 90 And angle <= 180 Then
                        pointT = New Point(mybounds.X + mybounds.Width, mybounds.Y)
                        pointA = getPointPolar(pointT, maxLength * 2, angle - 90)
                        pointB = getPointPolar(pointT, maxLength * 2, angle + 90)

                        maxLength = nearestPointDistance(New Point(mybounds.X, mybounds.Y + mybounds.Height), pointA, pointB)
                        point1 = pointT
                        point2 = getPointPolar(point1, maxLength, angle)
                    ElseIf angle > 180 And angle <= 270 Then
                        pointT = New Point(mybounds.X + mybounds.Width, mybounds.Y + mybounds.Height)
                        pointA = getPointPolar(pointT, maxLength * 2, angle - 90)
                        pointB = getPointPolar(pointT, maxLength * 2, angle + 90)

                        maxLength = nearestPointDistance(New Point(mybounds.X, mybounds.Y), pointA, pointB)
                        point1 = pointT
                        point2 = getPointPolar(point1, maxLength, angle)
                    ElseIf angle > 270 And angle < 360 Then
                        pointT = New Point(mybounds.X, mybounds.Y + mybounds.Height)
                        pointA = getPointPolar(pointT, maxLength * 2, angle - 90)
                        pointB = getPointPolar(pointT, maxLength * 2, angle + 90)

                        maxLength = nearestPointDistance(New Point(mybounds.X + mybounds.Width, mybounds.Y), pointA, pointB)
                        point1 = pointT
                        point2 = getPointPolar(point1, maxLength, angle)
                    End If

                    Dim p1 As PointF = convPoint(point1)
                    Dim p2 As PointF = convPoint(point2)
                    ' Only the first two gradient stops are used, as the start and end colors, so
                    ' the brush needs at least two stops.
                    Dim color1 As System.Drawing.Color = convColor(mycolor.GradientStops(0).Color)
                    Dim color2 As System.Drawing.Color = convColor(mycolor.GradientStops(1).Color)
                    ' If the GDI+ brush cannot be built, as happens when both points coincide, the
                    ' start point is moved 0.1 in X and construction is retried.
                    Try
                        drawingcolor = New Drawing2D.LinearGradientBrush(p1, p2, color1, color2)
                    Catch ex As Exception
                        drawingcolor = New Drawing2D.LinearGradientBrush(New PointF(p1.X + 0.1, p1.Y), p2, color1, color2)
                    End Try
                    convBrush = drawingcolor
                Case "RadialGradientBrush"
                    Dim mycolor As RadialGradientBrush
                    mycolor = cBrush
                    Dim gpath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
                    Dim ellipsbounds As Windows.Rect
                    Dim ellipsWidth As Double
                    Dim ellipsHeight As Double
                    Dim centerpoint As PointF
                    Dim radius As Double
                    Dim surroundColors(0) As System.Drawing.Color
                    Dim curRadius As Double
                    ellipsbounds = ent.Path.Bounds
                    ellipsWidth = ellipsbounds.Width
                    ellipsHeight = ellipsbounds.Height
                    ' Center is relative to the bounds, so Center (0.5, 0.5) on bounds at (0,0)
                    ' sized 100 by 50 puts centerpoint at (50, 25).
                    centerpoint.X = ellipsbounds.X + (ellipsbounds.Width * (mycolor.Center.X))
                    centerpoint.Y = ellipsbounds.Y + (ellipsbounds.Height * (mycolor.Center.Y))

                    curRadius = getDistance(New Point(centerpoint.X, centerpoint.Y), ellipsbounds.TopLeft)
                    If curRadius > radius Then radius = curRadius
                    curRadius = getDistance(New Point(centerpoint.X, centerpoint.Y), ellipsbounds.TopRight)
                    If curRadius > radius Then radius = curRadius
                    curRadius = getDistance(New Point(centerpoint.X, centerpoint.Y), ellipsbounds.BottomLeft)
                    If curRadius > radius Then radius = curRadius
                    curRadius = getDistance(New Point(centerpoint.X, centerpoint.Y), ellipsbounds.BottomRight)
                    If curRadius > radius Then radius = curRadius

                    ' The ellipse extends twice the bounds in each direction around the center. In
                    ' the example above it spans (-50,-25) to (150,75), so it covers the bounds
                    ' for any center inside them.
                    gpath.AddEllipse(CSng(centerpoint.X - ellipsWidth), CSng(centerpoint.Y - ellipsHeight), CSng(ellipsWidth * 2), CSng(ellipsHeight * 2))
                    Dim pthGrBrush As PathGradientBrush
                    ' Stop 0 becomes the center color and stop 1 the single surround color; any
                    ' other stops are ignored.
                    surroundColors(0) = convColor(mycolor.GradientStops(1).Color)
                    Try
                        pthGrBrush = New PathGradientBrush(gpath)
                        pthGrBrush.CenterPoint = centerpoint
                        pthGrBrush.CenterColor = convColor(mycolor.GradientStops(0).Color)
                        pthGrBrush.SurroundColors = surroundColors
                    Catch ex As Exception

                    End Try
                    convBrush = pthGrBrush
                Case "ImageBrush"
                    Dim myImage As ImageBrush
                    Dim myImage2 As System.Drawing.Bitmap
                    Dim myimage3 As System.Drawing.Bitmap
                    Dim imageGraphics As System.Drawing.Graphics
                    Dim myTexture As Drawing2D.Matrix
                    Dim myTextureBrush As System.Drawing.TextureBrush
                    myImage = cBrush
                    ' The image source is written as PNG to a randomly named file under the app's
                    ' temp folder and read back through GDI+, which detects the format from the
                    ' file content rather than from the .bmp name. ImageSource must be a
                    ' RenderTargetBitmap for the assignment to succeed.
                    Dim imagepath As String = csApp.Path & "\temp\" & generateRandomString(12) & ".bmp"
                    Dim SourceImage As RenderTargetBitmap = myImage.ImageSource
                    Dim stream As New FileStream(imagepath, FileMode.Create)
                    Dim encoder As New PngBitmapEncoder()
                    encoder.Frames.Add(BitmapFrame.Create(SourceImage))
                    encoder.Save(stream)
                    stream.Close()

                    myImage2 = New System.Drawing.Bitmap(imagepath)
                    ' The image is redrawn onto a 32-bit ARGB canvas cleared to the entity fill's
                    ' HatchBackgroundColor, so transparent pixels in the pattern show that color.
                    myimage3 = New System.Drawing.Bitmap(myImage2.Width, myImage2.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                    imageGraphics = System.Drawing.Graphics.FromImage(myimage3)
                    imageGraphics.Clear(convColor(ent.Fill.HatchBackgroundColor))
                    imageGraphics.DrawImage(myImage2, 0, 0, myimage3.Width, myimage3.Height)
                    imageGraphics.Dispose()
                    Dim mygroup As TransformGroup
                    Dim scaleX As Single = 1.0
                    Dim degrees As Single = 0.0
                    Dim mytransform As Transform
                    Dim myscale As ScaleTransform
                    Dim myRotate As RotateTransform
                    ' Transform must be a TransformGroup. Of its children, only a ScaleTransform's
                    ' ScaleX and a RotateTransform's Angle are used, and if several of one kind
                    ' appear, the last one wins.
                    mygroup = myImage.Transform

                    myTexture = New Drawing2D.Matrix()

                    For Each mytransform In mygroup.Children
                        Select Case mytransform.GetType.Name
                            Case "ScaleTransform"
                                myscale = mytransform
                                scaleX = myscale.ScaleX
                            Case "RotateTransform"
                                myRotate = mytransform
                                degrees = myRotate.Angle
                        End Select
                    Next
                    myTextureBrush = New System.Drawing.TextureBrush(myimage3, Drawing2D.WrapMode.Tile)
                    ' Dividing by the pixel width makes one tile span scaleX drawing units: ScaleX
                    ' 10 on a 200-pixel image gives 0.05, so the 200 pixels cover 10 units. The
                    ' same factor is applied to both axes.
                    scaleX = scaleX / myimage3.Width
                    myTexture.Scale(scaleX, scaleX)
                    myTexture.Rotate(degrees)
                    myTextureBrush.Transform = myTexture

                    convBrush = myTextureBrush

            End Select
        Else
            convBrush = Nothing
        End If
    End Function
    ''' <summary>
    ''' Int floors the quotients, so 3725 seconds gives 62 minutes and then 1 hour.
    ''' </summary>
    Function getHoursFromTotalSeconds(totalSeconds As Integer) As Integer
        Dim minutes As Integer = Int(totalSeconds / 60)
        Dim hours As Integer = Int(minutes / 60)
        Return hours
    End Function
    ''' <summary>
    ''' Returns the minutes left after whole hours, so 3725 gives 62 - 60 = 2.
    ''' </summary>
    Function getMinutesFromTotalSeconds(totalSeconds As Integer) As Integer
        Dim minutes As Integer = Int(totalSeconds / 60)
        Dim hours As Integer = Int(minutes / 60)
        minutes = minutes - (hours * 60)
        Return minutes
    End Function
    ''' <summary>
    ''' Returns the seconds left after whole hours and minutes, so 3725 - (3600 + 120) gives 5.
    ''' </summary>
    Function getSecondsFromTotalSeconds(totalSeconds As Integer) As Integer
        Dim seconds As Integer = totalSeconds
        Dim minutes As Integer = Int(totalSeconds / 60)
        Dim hours As Integer = Int(minutes / 60)
        minutes = minutes - (hours * 60)
        seconds = seconds - (hours * 60 * 60 + minutes * 60)
        Return seconds
    End Function
    ''' <summary>
    ''' PNG keeps alpha. OnLoad makes EndInit decode the whole stream, so the image stays valid
    ''' after the Using block disposes the stream, and Freeze makes it read-only so other threads
    ''' can use it.
    ''' </summary>
    Function convBitmap2BitmapSource(sBitmap As System.Drawing.Bitmap) As System.Windows.Media.Imaging.BitmapImage
        Using stream As New MemoryStream()
            sBitmap.Save(stream, System.Drawing.Imaging.ImageFormat.Png)
            stream.Position = 0
            convBitmap2BitmapSource = New BitmapImage()
            convBitmap2BitmapSource.BeginInit()
            convBitmap2BitmapSource.StreamSource = stream
            convBitmap2BitmapSource.CacheOption = BitmapCacheOption.OnLoad
            convBitmap2BitmapSource.EndInit()
            convBitmap2BitmapSource.Freeze()
        End Using
    End Function
    ''' <summary>
    ''' The WPF image is encoded as BMP in memory and then decoded by GDI+.
    ''' </summary>
    Function convBitmapSource2Bitmap(sBitmap As System.Windows.Media.Imaging.BitmapSource) As System.Drawing.Bitmap
        Using stream As New MemoryStream()
            Dim binaryEncoder = New Windows.Media.Imaging.BmpBitmapEncoder()
            binaryEncoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(sBitmap))
            binaryEncoder.Save(stream)
            ' A bitmap read from a stream needs the stream for its whole life, so a copy is returned.
            Using tmp As New System.Drawing.Bitmap(stream)
                convBitmapSource2Bitmap = New System.Drawing.Bitmap(tmp)
            End Using
        End Using
    End Function
End Module
