Imports System.Windows
Imports System.Xml
Imports QuavaVio

''' <summary>
''' The drawing geometry (modFormulas), the readouts (modConversions) and the reading of the
''' subscription server's reply: the rules that run without the WPF main window.
''' </summary>
Public Class RulesTests

    ''' <summary>
    ''' Each case steps away from (2,3) by (dx,dy), so only the offset's direction sets the answer;
    ''' the eight cases go round the circle in 45-degree steps, e.g. (-1,1) points up and left and
    ''' gives 135.
    ''' </summary>
    <Theory>
    <InlineData(1, 0, 0)>
    <InlineData(1, 1, 45)>
    <InlineData(0, 1, 90)>
    <InlineData(-1, 1, 135)>
    <InlineData(-1, 0, 180)>
    <InlineData(-1, -1, 225)>
    <InlineData(0, -1, 270)>
    <InlineData(1, -1, 315)>
    Public Sub GetAngle_IsDegreesCounterclockwiseFromPlusX(dx As Double, dy As Double, expected As Double)
        ' The last argument has xUnit compare to 9 decimal places, so rounding in the trigonometry
        ' does not fail a case.
        Assert.Equal(expected, getAngle(New Point(2, 3), New Point(2 + dx, 3 + dy)), 9)
    End Sub

    ''' <summary>isAngleInsideAngles takes both ends; the counterclockwise sweep test leaves the end out.</summary>
    <Theory>
    <InlineData(45, 0, 90, True, True)>
    <InlineData(10, 300, 30, True, True)>
    <InlineData(300, 300, 30, True, True)>
    <InlineData(30, 300, 30, True, False)>
    <InlineData(100, 300, 30, False, False)>
    Public Sub AngleInsideSweep_WrapsPastZero(check As Double, start As Double, [end] As Double, withEnd As Boolean, withoutEnd As Boolean)
        ' In the 300-to-30 cases the sweep passes through 0, so 10 is inside and 100 is not; at
        ' check 30, the end itself, only this function answers True.
        Assert.Equal(withEnd, isAngleInsideAngles(check, start, [end]))
        ' A check equal to the start, 300, still counts as inside here.
        Assert.Equal(withoutEnd, isAngleInsideCounterClockwiseSweepAngle(check, start, [end]))
    End Sub

    ''' <summary>
    ''' The expected value is the middle of the shorter arc: 350 and 10 are 20 degrees apart across
    ''' 0, so the middle is 0; 300 to 100 runs 160 degrees through 0, so 300 + 80 wraps to 20.
    ''' </summary>
    <Theory>
    <InlineData(10, 80, 45)>
    <InlineData(80, 10, 45)>
    <InlineData(350, 10, 0)>
    <InlineData(300, 100, 20)>
    <InlineData(-10, 30, 10)>
    Public Sub SmallestCenterAngle_BisectsTheSmallerArc(angle1 As Double, angle2 As Double, expected As Double)
        Assert.Equal(expected, getSmallestCenterAngle(angle1, angle2), 9)
    End Sub

    ''' <summary>Segment (0,0)-(10,0): the perpendicular over it, the nearer end beyond it.</summary>
    <Theory>
    <InlineData(3, 4, 4)>
    <InlineData(3, -4, 4)>
    <InlineData(-3, 4, 5)>
    <InlineData(13, -4, 5)>
    Public Sub NearestPointDistance_ToTheSegment(x As Double, y As Double, expected As Double)
        ' From (3,4) the foot falls inside the segment, giving the perpendicular 4; from (-3,4) it
        ' falls before (0,0), giving the end distance sqrt(9 + 16) = 5, and (13,-4) lies 3 past
        ' (10,0), also 5.
        Assert.Equal(expected, nearestPointDistance(New Point(x, y), New Point(0, 0), New Point(10, 0)), 9)
    End Sub

    <Fact>
    Public Sub Intersection_AndMirror()
        ' The result is cast to Point because the function can return Nothing; the diagonals of
        ' the 10 by 10 square cross at (5,5).
        Assert.Equal(New Point(5, 5), CType(lineIntersectionPoint(New Point(0, 0), New Point(10, 10), New Point(0, 10), New Point(10, 0)), Point))
        ' The segments only touch at the shared end (10,0), and the test expects Nothing for that.
        Assert.Null(lineIntersectionPoint(New Point(0, 0), New Point(10, 0), New Point(10, 0), New Point(10, 10)))
        ' Parallel segments one unit apart give Nothing.
        Assert.Null(lineIntersectionPoint(New Point(0, 0), New Point(10, 0), New Point(0, 1), New Point(10, 1)))
        ' Reflection over the whole line, also where the foot lies beyond the segment's ends.
        For Each c In {({3.0, 4, 0, 0, 10, 0, 3, -4}), ({3.0, 0, 0, 0, 1, 1, 0, 3})}
            ' Each array holds the point, the two line points and the expected mirror; in the
            ' second, (3,0) over the line through (0,0) and (1,1) lands on (0,3), with the foot
            ' (1.5,1.5) past (1,1).
            Dim p As Point = mirrorPoint(New Point(c(0), c(1)), New Point(c(2), c(3)), New Point(c(4), c(5)))
            Assert.Equal(c(6), p.X, 9)
            Assert.Equal(c(7), p.Y, 9)
        Next
    End Sub

    ''' <summary>A mirror line picked at one spot twice leaves the point where it is.</summary>
    <Fact>
    Public Sub MirrorPoint_CoincidentLinePoints_Returns()
        ' Running on a task lets a call that never returns fail after 5 seconds instead of hanging
        ' the run.
        Dim mirror = System.Threading.Tasks.Task.Run(Function() CType(mirrorPoint(New Point(3, 4), New Point(1, 1), New Point(1, 1)), Point))
        Assert.True(mirror.Wait(5000), "mirrorPoint did not return")
        Assert.Equal(New Point(3, 4), mirror.Result)
    End Sub

    <Theory>
    <InlineData(30, "2' 6""")>
    <InlineData(24, "2'")>
    <InlineData(6, "6""")>
    <InlineData(-30, "-2' 6""")>
    <InlineData(143.8, "12'")>
    Public Sub ArchitecturalText_FromInches(inches As Double, expected As String)
        ' 143.8 inches is 11 feet 11.8 inches; the inches round to 12 and carry, so the text is
        ' 12'.
        Assert.Equal(expected, convDecimalInchesToArchitectualDisplayText(inches))
    End Sub

    <Theory>
    <InlineData(3725, 1, 2, 5)>
    <InlineData(59, 0, 0, 59)>
    <InlineData(7200, 2, 0, 0)>
    <InlineData(86399, 23, 59, 59)>
    Public Sub SessionSeconds_SplitIntoHoursMinutesSeconds(total As Integer, h As Integer, m As Integer, s As Integer)
        ' 3725 = 1 × 3600 + 2 × 60 + 5, and 86399 is one second short of a day.
        Assert.Equal({h, m, s}, {getHoursFromTotalSeconds(total), getMinutesFromTotalSeconds(total), getSecondsFromTotalSeconds(total)})
    End Sub

    ''' <summary>
    ''' The cases cover a good reply, lower-case tags with an http error (read as a network error),
    ''' a subscription error, an OK reply whose ServerUtc can't be read (a format error) and a wrong
    ''' root element (an XML error).
    ''' </summary>
    <Theory>
    <InlineData("<ServerResponse><Status>OK</Status><ResponseData><ServerUtc>3/15/2024 10:30:00 AM</ServerUtc><SubscriptionExpirationDate>12/31/2024</SubscriptionExpirationDate></ResponseData></ServerResponse>", CsResponseStatusEnum.ResponseOK, CsSubscriptionErrorTypeEnum.HTTP, "", False)>
    <InlineData("<serverresponse><status>error</status><responsedata><errortype>http</errortype><errorcode>500</errorcode></responsedata></serverresponse>", CsResponseStatusEnum.ResponseError, CsSubscriptionErrorTypeEnum.HTTP, "500", True)>
    <InlineData("<ServerResponse><Status>Error</Status><ResponseData><ErrorType>Subscription</ErrorType><ErrorCode>202</ErrorCode></ResponseData></ServerResponse>", CsResponseStatusEnum.ResponseError, CsSubscriptionErrorTypeEnum.Subscription, "202", False)>
    <InlineData("<ServerResponse><Status>OK</Status><ResponseData><ServerUtc>soon</ServerUtc><ErrorCode>1</ErrorCode></ResponseData></ServerResponse>", CsResponseStatusEnum.ResponseError, CsSubscriptionErrorTypeEnum.ResponseFormat, "", False)>
    <InlineData("<Reply><Status>OK</Status></Reply>", CsResponseStatusEnum.ResponseError, CsSubscriptionErrorTypeEnum.XML, "", False)>
    Public Sub ServerResponse_IsRead(xml As String, status As CsResponseStatusEnum, errorType As CsSubscriptionErrorTypeEnum, errorCode As String, networkError As Boolean)
        Dim doc As New XmlDocument
        doc.LoadXml(xml)
        Dim r As CsSubscriptionApiResponse = CsSubscriptionApiResponse.FromXmlDocument(doc)
        Assert.Equal(status, r.Status)
        Assert.Equal(errorType, r.ErrorType)
        Assert.Equal(errorCode, r.ErrorCode)
        Assert.Equal(networkError, r.IsNetworkError)
        If status = CsResponseStatusEnum.ResponseOK Then
            Assert.Equal(New Date(2024, 3, 15, 10, 30, 0), r.ServerUtc.Value)
            Assert.Equal(New Date(2024, 12, 31), r.SubscriptionExpirationDate.Value)
        End If
    End Sub

End Class
