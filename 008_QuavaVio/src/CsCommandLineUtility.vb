' Drives a WPF TextBox floating on a drawing canvas that shows a live measurement while a shape is
' drawn and also accepts typed input. UpdatePosition writes the distance or x/y offset into the
' box and places it beside the segment midpoint or shape centre. It does this by storing a
' translation in xformPoint and applying it as a RenderTransform. Key handling parses typed text
' into a distance, angle-distance, relative point or absolute point, resolves it against the
' document's anchor, and submits it as a left click. While editing, each text change restyles the
' box to show whether the input parses.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows
Imports System.Windows.Media

Public Class CsCommandLineUtility

    Private Enum DisplayTypeEnum
        Distance
        Point
    End Enum

    ''' <summary>
    ''' The wrapped control, whose events are handled here. Its parent must be a Canvas for the
    ''' ParentCanvas cast to succeed.
    ''' </summary>
    Friend WithEvents tbox As TextBox
    Private _isEditing As Boolean
    ''' <summary>
    ''' Holds the last value assigned through the Text property, not typed text, so Escape can
    ''' restore the last displayed measurement.
    ''' </summary>
    Private lastText As String = ""
    ''' <summary>
    ''' End point of the latest UpdatePosition call, in document coordinates. A bare distance typed
    ''' later is laid along the direction from the anchor to this point.
    ''' </summary>
    Private lastUpdatePoint As Point

    ''' <summary>
    ''' Gap in client units between the segment midpoint and the nearest box edge in polyline mode.
    ''' </summary>
    Private offsetDistance As Integer = 5
    ''' <summary>
    ''' Accumulated translation applied to the box, and the Top/Bottom/Left/Right setters write only
    ''' here. It persists between calls, so a mode that sets neither axis reuses the previous
    ''' offset.
    ''' </summary>
    Private xformPoint As New Point

#Region "-- Constructor -------------------------------------------------------------------------------"
    Public Sub New(ByVal refTextBox As Windows.Controls.TextBox)

        tbox = refTextBox
        ' Starts hidden, and hiding also ends edit mode, so the not-editing style is applied from
        ' the start.
        Visible = False
        Text = ""

    End Sub
#End Region

#Region "-- Properties ------------------------------------------------------------------------------"

    Public ReadOnly Property ParentCanvas As Windows.Controls.Canvas
        Get
            Return DirectCast(tbox.Parent, Windows.Controls.Canvas)
        End Get
    End Property

    ''' <summary>
    ''' Setting also records the value in lastText. The getter returns whatever is currently in the
    ''' box, typed text included.
    ''' </summary>
    Public Property Text As String
        Set(value As String)
            tbox.Text = value
            lastText = value
        End Set
        Get
            Return tbox.Text
        End Get
    End Property

    Public Property Visible As Boolean
        Get
            If tbox.Visibility = Visibility.Visible Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                tbox.Visibility = Windows.Visibility.Visible
            Else
                ' Hidden keeps the box's layout size, and ending edit mode here means key handling
                ' ignores a hidden box.
                tbox.Visibility = Windows.Visibility.Hidden
                Me.IsEditing = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Untyped, so values come back as Object and callers convert them with CBool. Each set swaps
    ''' the style between the editing and not-editing resources, and FindResource throws if a key is
    ''' absent from application resources.
    ''' </summary>
    Public Property IsEditing
        Get
            Return _isEditing
        End Get
        Set(value)
            _isEditing = value

            If _isEditing = True Then
                tbox.Style = Application.Current.FindResource("CommandLineTextboxEditing")
            Else
                tbox.Style = Application.Current.FindResource("CommandLineTextboxNotEditing")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The Top, Bottom, Left and Right setters only store into xformPoint, which takes effect at
    ''' the next UpdatePosition. The getters instead read the Canvas attached position plus
    ''' ActualWidth/ActualHeight, which the translation does not change.
    ''' </summary>
    Public Property Top As Double
        Get
            Return Windows.Controls.Canvas.GetTop(tbox)
        End Get
        Set(value As Double)
            xformPoint.Y = value
        End Set
    End Property
    Public Property Bottom As Double
        Get
            Return Windows.Controls.Canvas.GetTop(tbox) + tbox.ActualHeight
        End Get
        Set(value As Double)
            ' Converts a desired bottom edge into a top offset using the last measured height; for
            ' example, bottom 100 with height 20 gives 80.
            xformPoint.Y = value - tbox.ActualHeight
        End Set
    End Property
    Public Property Left As Double
        Get
            Return Windows.Controls.Canvas.GetLeft(tbox)
        End Get
        Set(value As Double)
            xformPoint.X = value
        End Set
    End Property
    Public Property Right As Double
        Get
            Return Windows.Controls.Canvas.GetLeft(tbox) + tbox.ActualWidth
        End Get
        Set(value As Double)
            xformPoint.X = value - tbox.ActualWidth
        End Set
    End Property
#End Region

#Region "-- Public Subs -------------------------------------------------------------------------------"
    ''' <summary>
    ''' Both points are in document coordinates. Distance, angle and the displayed offset use them
    ''' directly, while placement uses their client conversions. Each call ends edit mode.
    ''' </summary>
    Public Sub UpdatePosition(startPoint As Point, endPoint As Point)

        Dim ptStart = csApp.ActiveDocument.GetClientPoint(startPoint)
        Dim ptEnd = csApp.ActiveDocument.GetClientPoint(endPoint)

        Dim displayType As DisplayTypeEnum
        Dim midPoint As Point = getMidPoint(ptStart, ptEnd)
        Dim dist As Double = getDistance(startPoint, endPoint)
        Dim ang As Double = getAngle(startPoint, endPoint)
        Dim shapePt As New Point

        ' Polyline mode shows the segment length rounded to two places. Every other mode shows dx,
        ' dy; for example, start (1,1) and end (4,5) display "3, 4".
        If csApp.ActiveDocument.Mode = CsMode.Polyline Then
            displayType = DisplayTypeEnum.Distance
        Else
            displayType = DisplayTypeEnum.Point
        End If

        If displayType = DisplayTypeEnum.Distance Then
            Text = Math.Round(dist, 2)
        Else
            Text = Math.Round(endPoint.X - startPoint.X, 2) & ", " & Math.Round(endPoint.Y - startPoint.Y, 2)
        End If

        Select Case csApp.ActiveDocument.Mode
            Case CsMode.Polyline
                shapePt = midPoint

                ' For angles 0 through 180 the box's right edge sits 5 units left of the midpoint;
                ' otherwise its left edge sits 5 units right of it.
                If ang >= 0 And ang <= 180 Then
                    Me.Right = (midPoint.X - offsetDistance)
                Else
                    Me.Left = (midPoint.X + offsetDistance)
                End If

                ' And binds tighter than Or, so the test reads 0 to 90, or 270 and above. In those
                ' cases the bottom edge sits 5 units above the midpoint; otherwise the top edge
                ' sits 5 units below it. At 45 degrees the box therefore lands above and to the
                ' left of the midpoint.
                If ang >= 0 And ang <= 90 Or ang >= 270 Then
                    Me.Bottom = (midPoint.Y - offsetDistance)
                Else
                    Me.Top = (midPoint.Y + offsetDistance)
                End If

            Case CsMode.Ellipse
                ' CType throws if the current entity is not a CsEllipse. The box is centred on the
                ' shape's centre using its current actual size.
                Dim bx As CsEllipse = CType(csApp.ActiveDocument.CurrEntity, CsEllipse)
                shapePt = csApp.ActiveDocument.GetClientPoint(bx.CenterPoint)
                Me.Left = shapePt.X - (tbox.ActualWidth / 2)
                Me.Top = shapePt.Y - (tbox.ActualHeight / 2)
            Case CsMode.Rectangle
                Dim bx As CsRectangle = CType(csApp.ActiveDocument.CurrEntity, CsRectangle)
                shapePt = csApp.ActiveDocument.GetClientPoint(bx.CenterPoint)
                Me.Left = shapePt.X - (tbox.ActualWidth / 2)
                Me.Top = shapePt.Y - (tbox.ActualHeight / 2)
        End Select

        'the xform (and y translate) values may be negative; to override the positoning and make the translate noticable
        'the xform shifts the tbox (to the left and the top) and then the y translate needs to be negative to bring in back
        tbox.RenderTransform = New TranslateTransform(xformPoint.X, xformPoint.Y)

        Me.IsEditing = False

        lastUpdatePoint = endPoint

    End Sub
    Public Sub SelectAll()
        tbox.SelectAll()
    End Sub
    Public Sub Focus()
        Keyboard.Focus(tbox)
    End Sub
#End Region

#Region "-- Textbox Events -------------------------------------------------------------------------------"
    Private Sub clTextbox_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles tbox.PreviewKeyDown
    End Sub
    Private Sub clTextbox_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles tbox.KeyDown
    End Sub
    Private Sub clTextbox_PreviewKeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles tbox.PreviewKeyUp
    End Sub
    ''' <summary>
    ''' Acts only in edit mode. Enter parses the text and, when it yields a point, submits it as a
    ''' left-button press with True as the second argument and ends editing; when it doesn't, the
    ''' error style stays and editing continues. Escape restores lastText and leaves edit mode, and
    ''' any other key is marked handled.
    ''' </summary>
    Private Sub clTextbox_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles tbox.KeyUp

        If CBool(Me.IsEditing) Then

            Select Case e.Key
                Case Key.Enter
                    'Process the command
                    Dim cmdLineVal As CsCommandLineValue = validateCommandLineTextBox(Me.Text)
                    Dim cmdLineNewPointValue As Point?

                    If cmdLineVal IsNot Nothing Then
                        ' Dispatch is by runtime type name, so a value class whose name matches no
                        ' case produces no point and takes the error path.
                        Select Case cmdLineVal.GetType.Name
                            Case "CsCommandLineDistance"
                                Dim c As CsCommandLineDistance = CType(cmdLineVal, CsCommandLineDistance)
                                ' A plain distance keeps the direction last previewed. For
                                ' example, with anchor (0,0), last preview (3,4) and a typed 10,
                                ' the point lies 10 units from the anchor along that direction.
                                Dim ang As Double = getAngle(csApp.ActiveDocument.Anchor.Point, Me.lastUpdatePoint)
                                Dim endPt As Point = getPointPolar(csApp.ActiveDocument.Anchor.Point, c.Distance, ang)
                                cmdLineNewPointValue = endPt

                            Case "CsCommandLineAngleDistance"
                                Dim c As CsCommandLineAngleDistance = CType(cmdLineVal, CsCommandLineAngleDistance)
                                Dim endPt As Point = getPointPolar(csApp.ActiveDocument.Anchor.Point, c.Distance, c.Angle)
                                cmdLineNewPointValue = endPt

                            Case "CsCommandLinePointRelative"
                                Dim c As CsCommandLinePointRelative = CType(cmdLineVal, CsCommandLinePointRelative)
                                ' Entries without a prefix are offsets from the anchor; for
                                ' example, anchor (2,3) with "1, -1" gives (3,2).
                                Dim pt As New Point(csApp.ActiveDocument.Anchor.Point.X + c.Point.X, csApp.ActiveDocument.Anchor.Point.Y + c.Point.Y)
                                cmdLineNewPointValue = pt

                            Case "CsCommandLinePointAbsolute"
                                Dim c As CsCommandLinePointAbsolute = CType(cmdLineVal, CsCommandLinePointAbsolute)
                                ' An entry starting with "@" is used as-is in document
                                ' coordinates.
                                cmdLineNewPointValue = c.Point

                        End Select
                    End If


                    If cmdLineNewPointValue.HasValue Then
                        tbox.Style = Application.Current.FindResource("CommandLineTextboxEditing")
                        csApp.ActiveDocument.processLeftMouseButtonMouseDown(cmdLineNewPointValue.Value, True)
                        Me.IsEditing = False
                    Else
                        tbox.Style = Application.Current.FindResource("CommandLineTextboxError")
                    End If

                    e.Handled = True

                Case Key.Escape
                    Me.Text = lastText
                    Me.IsEditing = False
                    tbox.Style = Application.Current.FindResource("CommandLineTextboxEditing")
                Case Else
                    e.Handled = True
            End Select
        End If

    End Sub
    Private Sub tbox_LostFocus(sender As Object, e As EventArgs) Handles tbox.LostFocus

    End Sub
    Private Sub tbox_GotFocus(sender As Object, e As EventArgs) Handles tbox.GotFocus

    End Sub
    ''' <summary>
    ''' Gives live feedback only: it restyles the box to editing or error as the text parses, and
    ''' never submits anything or changes lastText.
    ''' </summary>
    Private Sub tbox_TextChanged(sender As Object, e As EventArgs) Handles tbox.TextChanged
        If CBool(Me.IsEditing) Then
            Dim cmdLineVal As CsCommandLineValue = validateCommandLineTextBox(tbox.Text)
            If cmdLineVal IsNot Nothing Then
                tbox.Style = Application.Current.FindResource("CommandLineTextboxEditing")
            Else
                tbox.Style = Application.Current.FindResource("CommandLineTextboxError")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns a CsCommandLineValue subtype, or Nothing when the text can't be classified or a part
    ''' fails to parse. Classification uses the leading character and, for plain entries, the comma
    ''' count relative to the culture's decimal separator.
    ''' </summary>
    Private Function validateCommandLineTextBox(commandLineText As String) As CsCommandLineValue

        Dim returnValue As CsCommandLineValue
        Dim val As String = commandLineText.Trim
        Dim separator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim valueType As CsCommandLineValue.CsCommandLineValueTypeEnum = CsCommandLineValue.CsCommandLineValueTypeEnum.Invalid

        'Points will contain a single decimal separator and may start with a "@"
        'Handle last-first comma possibility in text box command line
        'Distance or angle-distance values will not contain a decimal separator and will also be the only values starting with "<" 
        Dim decimalSep As Integer = val.Count(Function(dsFunc) dsFunc = separator)
        ' Counted on the whole trimmed text. Since "<" and "@" aren't commas, the count stays
        ' valid after the prefix is stripped below.
        Dim commaSep As Integer = val.Count(Function(ccFunc) ccFunc = ",")
        Dim iComma As Integer
        Dim dist As Double
        Dim ang As Double
        Dim x As Double
        Dim y As Double

        If val.StartsWith("<") Then
            valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.AngleDistance
        ElseIf val.StartsWith("@") Then
            valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.PointAbsolute
        Else
            'determine value type    3, 3.4    .5, 17    12, .6   4, 5  7, 9
            If separator = "," Then
                ' Where the decimal separator is a comma, text with no comma is a single distance.
                If commaSep = 0 Then
                    valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.Distance
                ElseIf commaSep = 1 Then
                    iComma = val.IndexOf(",")
                    ' A single comma is ambiguous. A following space marks an x, y pair ("3, 5"
                    ' becomes a point), while no space makes it a decimal ("1,25" becomes a
                    ' distance). A comma among the last two characters is rejected; for example,
                    ' "12,5" has its comma at index 2 of 4, so it is Invalid.
                    If iComma < val.Length - 2 Then
                        Dim c As Char = val.Chars(iComma + 1)
                        If Char.IsWhiteSpace(c) Then
                            valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.PointRelative
                        Else
                            valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.Distance
                        End If
                    Else
                        valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.Invalid
                    End If
                ElseIf commaSep = 2 Or commaSep = 3 Then
                    ' Two or three commas are read as decimal commas inside the coordinates plus
                    ' one splitting comma.
                    valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.PointRelative
                Else
                    valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.Invalid
                End If
            Else
                ' With any other decimal separator, one comma splits x from y and more than one is
                ' rejected.
                If commaSep = 0 Then
                    valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.Distance
                ElseIf commaSep = 1 Then
                    valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.PointRelative
                Else
                    valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.Invalid
                End If
            End If
        End If

        Select Case valueType

            Case CsCommandLineValue.CsCommandLineValueTypeEnum.Distance
                dist = validateDistance(val)
                If Double.IsNaN(dist) = False Then
                    Dim cv As New CsCommandLineDistance
                    cv.Distance = dist
                    returnValue = cv
                End If

            Case CsCommandLineValue.CsCommandLineValueTypeEnum.AngleDistance
                'DISTANCE VALUES MUST FOLLOW THE ANGLE: <ang dist

                val = val.Substring(1)
                ' The angle comes first, then the distance after the first space; for example,
                ' "<45 10" gives angle 45 and distance 10. With no space, or a space straight
                ' after the "<", the result is Nothing.
                Dim iEmpty As Integer = val.IndexOf(" ")
                If iEmpty > 0 Then

                    ' Double.Parse uses the current culture and throws on bad angle text, and the
                    ' empty Catch turns that into Nothing.
                    Try
                        'Get the angle value up to the space
                        ang = Double.Parse(val.Substring(0, iEmpty))

                        'Get the end point value and then validate
                        dist = validateDistance(val.Substring(iEmpty + 1))
                        If Double.IsNaN(dist) = False Then
                            Dim cv As New CsCommandLineAngleDistance
                            cv.Angle = ang
                            cv.Distance = dist
                            returnValue = cv
                        End If
                    Catch ex As Exception
                    End Try
                End If

            ' Both point forms share this parsing once the "@" of an absolute entry is removed.
            ' The split is at the single comma, or with comma decimals at the second of two or
            ' three commas.
            Case CsCommandLineValue.CsCommandLineValueTypeEnum.PointRelative, CsCommandLineValue.CsCommandLineValueTypeEnum.PointAbsolute
                If valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.PointAbsolute Then
                    val = val.Substring(1)
                End If

                'Look for the index of the split point  <xdist, y dist> OR <-xdist   -y dist>
                iComma = -1
                If separator = "," Then
                    'Handle x, -y, -z, points where the first item and last item are neg and /or pos
                    '                3, -2, 4              1,-2,-2
                    If commaSep = 1 Then
                        iComma = val.IndexOf(",")
                    ElseIf commaSep = 2 Or commaSep = 3 Then
                        ' For example, with comma decimals "1,5, 2,5" has commas at 1, 3 and 6.
                        ' Splitting at 3 gives "1,5" and " 2,5", which read as x 1.5 and y 2.5.
                        For iCount As Integer = 0 To val.Length - 1
                            If val(iCount) = "," Then
                                If iComma = -1 Then
                                    iComma = iCount
                                Else
                                    iComma = iCount
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Else
                    If commaSep = 1 Then
                        iComma = val.IndexOf(",")
                    End If
                End If

                ' Requires text before the comma. Each half goes through validateDistance, so
                ' feet-inch forms work for coordinates too, and either half giving NaN yields
                ' Nothing.
                If iComma > 0 Then
                    x = validateDistance(val.Substring(0, iComma))
                    y = validateDistance(val.Substring(iComma + 1))
                    If Double.IsNaN(x) = False And Double.IsNaN(y) = False Then
                        If valueType = CsCommandLineValue.CsCommandLineValueTypeEnum.PointRelative Then
                            Dim cv As New CsCommandLinePointRelative
                            cv.Point = New Point(x, y)
                            returnValue = cv
                        Else
                            Dim cv As New CsCommandLinePointAbsolute
                            cv.Point = New Point(x, y)
                            returnValue = cv
                        End If
                    End If
                End If

            Case CsCommandLineValue.CsCommandLineValueTypeEnum.Invalid
                returnValue = Nothing

        End Select

        ' Cases that fail to parse never assign returnValue, so it comes back as Nothing.
        Return returnValue

    End Function

    ''' <summary>
    ''' Returns a number, or NaN when the text can't be read. Plain numbers pass through the
    ''' culture-aware IsNumeric and CDbl. Otherwise text before an apostrophe is feet and text after
    ''' it, with double quotes removed, is inches. For example, 2'6" gives 2 + 6/12 = 2.5, 18" gives
    ''' 1.5 and 5' gives 5.
    ''' </summary>
    Private Function validateDistance(distanceValue As String) As Double
        Dim returnValue As Double
        Dim bValid As Boolean
        Dim val As String = distanceValue.Trim
        Dim feet, inches As Double

        If IsNumeric(val) Then
            returnValue = CDbl(val)
            bValid = True
        Else
            'val may be 0, 5, 10', 0's, 5's, 10's'
            'val may be 1', 2', 3"  1', 2', 3"
            'val can be as small as 1.5"

            Try
                'Look for foot mark, otherwise set feet to 0
                If val.Contains("'") = True Then
                    feet = CDbl(val.Substring(0, val.IndexOf("'")))
                    ' Inches are read only when something follows the apostrophe, so a trailing
                    ' foot mark leaves inches at 0.
                    If val.IndexOf("'") < val.Length - 1 Then
                        inches = CDbl(val.Substring(val.IndexOf("'") + 1).Trim.Replace("""", ""))
                    End If
                Else
                    ' Without a foot mark the whole text is inches. An empty or non-numeric string
                    ' makes CDbl throw, so the result becomes NaN.
                    inches = CDbl(val.Replace("""", ""))
                End If

                'Get the return value
                returnValue = feet + (inches / 12)
                bValid = True
            Catch ex As Exception
                bValid = False
            End Try
        End If

        If bValid = True Then
            Return returnValue
        Else
            Return Double.NaN
        End If

    End Function

#End Region


End Class
