' Shared user-interface helpers for the application's forms. They read modifier-key state, pick
' colors through a Windows Forms color dialog whose sixteen custom colors persist in
' csApp.Settings, and open, reuse or close forms. OpenProgress and CloseProgress bracket long
' operations: the first saves the canvas cursor and shows a wait cursor, the second restores it,
' and both clear the shared CancelOperation flag. The validation functions check WinForms and WPF
' text boxes, report failures by message box and give the box focus again, and the distance
' variant also parses feet-and-inch text. The rest build unit labels from csApp.Units and
' settings, turn the auto-save setting into durations, split file-path strings and scale bitmaps.
Imports System.Drawing.Drawing2D
Imports System.Windows.Threading
Imports System.Windows.Forms
Imports WW.Math
Imports System.Math
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Xps
Imports System.Printing
Imports System.Windows.Xps.Packaging

Module modInterface

    ''' <summary>
    ''' Reads the live keyboard state at the moment of the call, not the state recorded with any
    ''' input event, so it can be checked from any handler.
    ''' </summary>
    Friend ReadOnly Property AltPressed As Boolean
        Get
            Return My.Computer.Keyboard.AltKeyDown
        End Get
    End Property

    ''' <summary>
    ''' Public flag that nothing in this module sets or reads; its value depends entirely on other
    ''' code.
    ''' </summary>
    Public SpacePressed As Boolean

    ''' <summary>
    ''' Shared cancel flag. OpenProgress and CloseProgress both reset it to False, so a cancel
    ''' request cannot outlive one progress-bracketed operation.
    ''' </summary>
    Public CancelOperation As Boolean = False

    Friend ReadOnly Property ShiftPressed As Boolean
        Get
            Return My.Computer.Keyboard.ShiftKeyDown
        End Get
    End Property

    Friend ReadOnly Property CtrlPressed As Boolean
        Get
            Return My.Computer.Keyboard.CtrlKeyDown
        End Get
    End Property

    ''' <summary>
    ''' True when any one of Ctrl, Alt or Shift is held; each is polled live through the properties
    ''' above.
    ''' </summary>
    Friend Function ModifierKeyPressed() As Boolean
        If CtrlPressed Or AltPressed Or ShiftPressed Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Shows a full-open color dialog seeded with defaultColor and the sixteen custom colors stored
    ''' in csApp.Settings. It returns the chosen color as a media color on OK and Nothing on cancel.
    ''' The declared return type is Object, so a caller that needs a typed or nullable result uses
    ''' GetColorFromDialog2.
    ''' </summary>
    Friend Function GetColorFromDialog(defaultColor As System.Windows.Media.Color)

        Dim userDialogChoice As New System.Windows.Forms.ColorDialog
        GetColorFromDialog = Nothing
        Dim iCtr As Integer
        ' Sixteen slots (0 to 15), matching the sixteen custom colors kept in settings. The dialog
        ' takes them as integers, hence the conversion both ways.
        Dim ci(15) As Integer

        userDialogChoice.AllowFullOpen = True
        userDialogChoice.FullOpen = True
        ' AnyColor False limits the basic palette to the system's solid colors, while FullOpen
        ' still shows the custom-color picker.
        userDialogChoice.AnyColor = False
        userDialogChoice.Color = convColor(defaultColor)

        For iCtr = 0 To 15
            ci(iCtr) = convMediaColorToInteger(csApp.Settings.CustomColors(iCtr))
        Next

        userDialogChoice.CustomColors = ci

        ' The custom colors are written back to settings only on OK, so edits made in a cancelled
        ' dialog are discarded.
        If userDialogChoice.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            GetColorFromDialog = convColor(userDialogChoice.Color)
            For iCtr = 0 To 15
                csApp.Settings.CustomColors(iCtr) = convIntegerToMediaColor(userDialogChoice.CustomColors(iCtr))
            Next
        End If


    End Function

    ''' <summary>
    ''' Same dialog flow as GetColorFromDialog, but typed as Nullable(Of Color). A cancelled dialog
    ''' leaves HasValue False, so callers can tell "no choice" apart from a real color.
    ''' </summary>
    Friend Function GetColorFromDialog2(defaultColor As System.Windows.Media.Color) As System.Nullable(Of System.Windows.Media.Color)

        Dim userDialogChoice As New System.Windows.Forms.ColorDialog
        GetColorFromDialog2 = Nothing
        Dim iCtr As Integer
        Dim ci(15) As Integer

        userDialogChoice.AllowFullOpen = True
        userDialogChoice.FullOpen = True
        userDialogChoice.AnyColor = False
        userDialogChoice.Color = convColor(defaultColor)

        For iCtr = 0 To 15
            ci(iCtr) = convMediaColorToInteger(csApp.Settings.CustomColors(iCtr))
        Next

        userDialogChoice.CustomColors = ci

        If userDialogChoice.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            GetColorFromDialog2 = convColor(userDialogChoice.Color)
            For iCtr = 0 To 15
                csApp.Settings.CustomColors(iCtr) = convIntegerToMediaColor(userDialogChoice.CustomColors(iCtr))
            Next
        End If


    End Function

#Region "Poling point XY"
    ''' <summary>
    ''' Shows the polar point entry form, keeping at most one live instance. The default of -1 means
    ''' "no angle supplied"; any value of 0 or more counts as a preset angle.
    ''' </summary>
    Friend Sub showPointPolar(Optional defaultAngle As Double = -1)

        Dim bShowNewInstanceOfForm As Boolean

        ' Touching a disposed form's members can throw, so any failure while probing the old
        ' instance also leads to creating a new one.
        Try
            If PointPolarForm Is Nothing Then
                bShowNewInstanceOfForm = True
            Else
                If PointPolarForm.IsDisposed = True Then bShowNewInstanceOfForm = True
            End If
        Catch ex As Exception
            bShowNewInstanceOfForm = True
        End Try

        If bShowNewInstanceOfForm = True Then PointPolarForm = New CsPointPolarForm

        ' With a preset angle the box is filled rounded to two places (45.678 becomes "45.68") and
        ' focus moves on to distance. Without one, the user starts at the angle box.
        If defaultAngle >= 0 Then
            PointPolarForm.txtAngle.Text = Math.Round(defaultAngle, 2)
            PointPolarForm.TextboxToFocus = PointPolarForm.txtDistance
        Else
            PointPolarForm.TextboxToFocus = PointPolarForm.txtAngle
        End If


        PointPolarForm.Show()
    End Sub
#End Region

#Region "Progress functions"
    ''' <summary>
    ''' Canvas cursor to restore in CloseProgress. It starts as the selection cursor, so a
    ''' CloseProgress with no earlier OpenProgress restores that cursor.
    ''' </summary>
    Friend lastCanvasCursorBeforeProgress As System.Windows.Input.Cursor = csApp.Cursors.Selection

    ''' <summary>
    ''' Starts a long operation. Call it before CloseProgress so the current canvas cursor is
    ''' captured before the wait cursor replaces it.
    ''' </summary>
    Public Sub OpenProgress()
        CancelOperation = False
        lastCanvasCursorBeforeProgress = csApp.canvasActiveDocument.Cursor
        csApp.Cursor = csApp.Cursors.Wait
        ' DoEvents lets the wait cursor paint before the caller's long synchronous work blocks the
        ' message loop.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub SetProgress(OverallPercent As Double, Optional message As String = "")
        Try
            If OverallPercent > 100 Then
            ElseIf OverallPercent < 0 Then
            Else
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ends a long operation by restoring the canvas cursor saved in OpenProgress and returning the
    ''' application cursor to the arrow; it clears CancelOperation again.
    ''' </summary>
    Public Sub CloseProgress()
        CancelOperation = False
        csApp.canvasActiveDocument.Cursor = lastCanvasCursorBeforeProgress
        csApp.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub
#End Region

#Region "Exception form"
    ''' <summary>
    ''' Shows the exception's message and stack trace in a modal form, separated by a dashed line.
    ''' An empty Title keeps the form's own caption.
    ''' </summary>
    Public Sub ShowExceptionForm(Title As String, ex As Exception)

        Dim opForm As New CsExceptionForm

        If Title <> "" Then opForm.Text = Title
        opForm.txtError.Text = "ERROR DESCRIPTION:  " & ex.Message & vbNewLine &
                               "--------------------------------------------" & vbNewLine
        opForm.txtError.Text = opForm.txtError.Text & "STACK TRACE:  " & vbNewLine & ex.StackTrace
        opForm.ShowDialog()

    End Sub
#End Region


#Region "Windows form related"
    ''' <summary>
    ''' The selection label of the forms that follow the drawing's selection (array, fill, properties).
    ''' </summary>
    Friend Function selectionCountText(count As Integer) As String
        ' Only a count of exactly 1 gets the singular, so 0 gives "0 entities selected".
        Return If(count = 1, "1 entity selected", count & " entities selected")
    End Function

    ''' <summary>
    ''' Brings forward an open form of the same kind, or shows the given instance when none is open.
    ''' The icon and TopMost are set on the passed instance even when an existing form is reused
    ''' instead.
    ''' </summary>
    Public Sub OpenForm(formToOpen As System.Windows.Forms.Form)
        Dim frmOpen As Form

        formToOpen.Icon = My.Resources.IXRORIO_Main.IXRORIO_Icon_16x16

        formToOpen.TopMost = True

        Try
            'if form is already open bring to front
            frmOpen = Application.OpenForms.Item(formToOpen.GetType.Name)
            frmOpen.WindowState = FormWindowState.Normal
            frmOpen.Visible = True
        Catch ex As Exception
            formToOpen.Show()
        End Try
    End Sub

    ''' <summary>
    ''' Closes every open form whose Name equals formName; with no match nothing happens.
    ''' </summary>
    Public Sub CloseForm(formName As String)
        Dim frm As Windows.Forms.Form
        Dim frmCtr As Integer


        ' Walks backward because closing a form removes it from OpenForms, and a forward index
        ' would then skip the form that shifts into the freed slot.
        For frmCtr = Application.OpenForms.Count - 1 To 0 Step -1
            frm = Application.OpenForms.Item(frmCtr)
            If frm.Name = formName Then
                frm.Close()
            End If
        Next

    End Sub


    ''' <summary>
    ''' Reports whether the HydraulicsSummary form exists and is visible; any exception while
    ''' checking counts as not open.
    ''' </summary>
    Public Function IsHydraulicsOpen() As Boolean

        Try
            If HydraulicsSummary IsNot Nothing Then
                If HydraulicsSummary.Visible Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function IsLightingCalculationsOpen() As Boolean

        Try
            ' Matches on the type name string, so renaming that class silently makes this return
            ' False.
            For Each frm As System.Windows.Forms.Form In Application.OpenForms
                If frm.GetType.Name = "CsLightingCalculationViewer" Then Return True
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
#End Region

#Region "Unit Labels"
    ''' <summary>
    ''' Each label function below treats English as imperial and every other unit setting as metric.
    ''' showBrackets only wraps the same text in parentheses, for column headers, for example "ft"
    ''' or "(ft)".
    ''' </summary>
    Public Function getUnitLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "ft"
            Else
                Return "m"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(ft)"
            Else
                Return "(m)"
            End If
        End If
    End Function

    Public Function getAreaLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "Sq/Ft"
            Else
                Return "Sq/M"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(Sq/Ft)"
            Else
                Return "(Sq/M)"
            End If
        End If
    End Function

    ''' <summary>
    ''' Label comes from the fill material's price type rather than csApp.Units. A type not listed
    ''' leaves the text empty, giving "" or "()".
    ''' </summary>
    Public Function getAreaUnitLabel(type As CsFillMaterialPriceType, showBrackets As Boolean) As String
        Dim label As String = ""

        If showBrackets Then label = "("


        Select Case type
            Case CsFillMaterialPriceType.NA
                label &= "N/A"
            Case CsFillMaterialPriceType.SquareFeet
                label &= "Sq/Ft"
            Case CsFillMaterialPriceType.SquareYards
                label &= "Sq/Yd"
            Case CsFillMaterialPriceType.SquareMeters
                label &= "Sq/M"
            Case CsFillMaterialPriceType.CubicFeet
                label &= "Ft^3"
            Case CsFillMaterialPriceType.CubicYards
                label &= "Yd^3"
            Case CsFillMaterialPriceType.CubicMeters
                label &= "M^3"
        End Select

        If showBrackets Then label &= ")"

        getAreaUnitLabel = label

    End Function

    Public Function getVelocityLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "fps"
            Else
                Return "m/s"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(fps)"
            Else
                Return "(m/s)"
            End If
        End If
    End Function

    Public Function getInCmLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "in"
            Else
                Return "cm"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(in)"
            Else
                Return "(cm)"
            End If
        End If
    End Function

    Public Function getInMmLabel(showBrackets As Boolean) As String

        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "in"
            Else
                Return "mm"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(in)"
            Else
                Return "(mm)"
            End If
        End If


    End Function

    Public Function getPrecipRateLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "in/hr"
            Else
                Return "mm/hr"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(in/hr)"
            Else
                Return "(mm/hr)"
            End If
        End If
    End Function

    ''' <summary>
    ''' Metric flow has two forms: liters per minute when that display setting is chosen, and cubic
    ''' meters per hour for any other setting.
    ''' </summary>
    Public Function getFlowLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "gpm"
            Else
                If csApp.Settings.FlowDisplayUnits = CsFlowDisplayUnits.Liters_Minute Then
                    Return "l/m"
                Else
                    Return "m^3/h"
                End If
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(gpm)"
            Else
                If csApp.Settings.FlowDisplayUnits = CsFlowDisplayUnits.Liters_Minute Then
                    Return "(l/m)"
                Else
                    Return "(m^3/h)"
                End If
            End If
        End If
    End Function

    Public Function getLowVolumeFlowLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "gph"
            Else
                Return "l/h"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(gph)"
            Else
                Return "(l/h)"
            End If
        End If
    End Function

    Public Function getPressureLabel(showBrackets As Boolean) As String
        If showBrackets = False Then
            If csApp.Units = CsUnits.English Then
                Return "psi"
            Else
                Return "bars"
            End If
        Else
            If csApp.Units = CsUnits.English Then
                Return "(psi)"
            Else
                Return "(bars)"
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Display text pairs each style's name with a character sketch of its pattern. The spaces are
    ''' padding so the sketches roughly line up in a list. A style not listed returns Nothing.
    ''' </summary>
    Public Function GetLineStyleName(lineStyle As CsLineStyle) As String
        Select Case lineStyle
            Case CsLineStyle.Continuous
                Return "Continuous        ___________"
            Case CsLineStyle.Dot
                Return "Dot                   ................"
            Case CsLineStyle.Dash
                Return "Dash                 _ _ _ _ _ _ _"
            Case CsLineStyle.LongDash
                Return "Long Dash          __ __ __ __"
            Case CsLineStyle.LongDashDash
                Return "Long Dash x 2    __ _ __ _ __"
            Case CsLineStyle.DashDot
                Return "Dash - Dot          _ . _ . _ . _"
            Case CsLineStyle.DashDotX2
                Return "Dash - Dot x 2    _ .. _ .. _ .."
            Case CsLineStyle.DashDotX3
                Return "Dash - Dot x 3    _ ... _ ... _"
        End Select
    End Function

    ''' <summary>
    ''' Selects the item whose string form equals item. There is no early exit, so with duplicates
    ''' the last match wins; with no match the selection is left as it was.
    ''' </summary>
    Public Sub setComboBoxByItemString(ByRef cmb As ComboBox, item As String)
        Dim ctr As Integer

        For ctr = 0 To cmb.Items.Count - 1
            If CStr(cmb.Items.Item(ctr)) = item Then
                cmb.SelectedIndex = ctr
                cmb.Text = cmb.SelectedItem
            End If
        Next
    End Sub

    ''' <summary>
    ''' Items are read late-bound through .Value and .Text, so they must be objects that expose
    ''' both. An item without them throws, the error is swallowed, and the loop moves to the next
    ''' one. The first match wins.
    ''' </summary>
    Public Sub setComboBoxByValue(ByRef combo As ComboBox, value As Object)
        Dim ctr As Integer
        For ctr = 0 To combo.Items.Count - 1
            Try
                If combo.Items.Item(ctr).Value.Equals(value) Then
                    combo.SelectedIndex = ctr
                    combo.Text = combo.SelectedItem.Text
                    Exit For
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

#Region "Edit Box Validation"

    ''' <summary>
    ''' Accepts text that IsNumeric parses. On failure it shows a message, selects the text and
    ''' focuses the box so the user can retype, then returns False. The next two overloads do the
    ''' same for a ToolStripTextBox and a WPF TextBox.
    ''' </summary>
    Public Function validateNumTextBox(ByRef txtBox As TextBox, Optional wholeNumberOnly As Boolean = False, Optional positiveNumbersOnly As Boolean = False) As Boolean

        If IsNumeric(txtBox.Text) Then
            ' CLng rounds half to even and the box text is replaced with the result: "2.5" becomes
            ' "2" and "3.5" becomes "4". The positive check then sees the rounded value, so "0.4"
            ' becomes "0" and is rejected.
            If wholeNumberOnly Then txtBox.Text = CLng(txtBox.Text)
            If positiveNumbersOnly = True And CDbl(txtBox.Text) <= 0 Then
                MsgBox("Value must be number greater than zero.")
                txtBox.SelectAll()
                txtBox.Focus()
                Return False
            Else
                Return True
            End If
        Else
            MsgBox("Invalid numeric value.")
            txtBox.SelectAll()
            txtBox.Focus()
            Return False
        End If

    End Function

    Public Function validateNumTextBox(ByRef txtBox As ToolStripTextBox, Optional wholeNumberOnly As Boolean = False, Optional positiveNumbersOnly As Boolean = False) As Boolean

        If IsNumeric(txtBox.Text) Then
            If wholeNumberOnly Then txtBox.Text = CLng(txtBox.Text)
            If positiveNumbersOnly = True And CDbl(txtBox.Text) <= 0 Then
                MsgBox("Value must be number greater than zero.")
                txtBox.SelectAll()
                txtBox.Focus()
                Return False
            Else
                Return True
            End If
        Else
            MsgBox("Invalid numeric value.")
            txtBox.SelectAll()
            txtBox.Focus()
            Return False
        End If

    End Function

    Public Function validateNumTextBox(ByRef txtBox As System.Windows.Controls.TextBox, Optional wholeNumberOnly As Boolean = False, Optional positiveNumbersOnly As Boolean = False) As Boolean

        If IsNumeric(txtBox.Text) Then
            If wholeNumberOnly Then txtBox.Text = CLng(txtBox.Text)
            If positiveNumbersOnly = True And CDbl(txtBox.Text) <= 0 Then
                MsgBox("Value must be number greater than zero.")
                txtBox.SelectAll()
                txtBox.Focus()
                Return False
            Else
                Return True
            End If
        Else
            MsgBox("Invalid numeric value.")
            txtBox.SelectAll()
            txtBox.Focus()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Accepts any number from -360 to +360 inclusive; sign and full turns are left for the caller
    ''' to interpret.
    ''' </summary>
    Public Function validateAngleTextBox(ByRef txtBox As TextBox) As Boolean

        If IsNumeric(txtBox.Text) Then
            Dim ang As Double = CDbl(txtBox.Text)
            If System.Math.Abs(ang) <= 360 Then
                Return True
            Else
                MsgBox("Invalid angle. Value must be a number between -360 to +360")
                txtBox.SelectAll()
                txtBox.Focus()
                Return False
            End If
        Else
            MsgBox("Invalid numeric value.")
            txtBox.SelectAll()
            txtBox.Focus()
            Return False
        End If

    End Function

    Public Function validatePointTextBox(ByRef txtBox As TextBox) As Boolean

        Try
            ' Only whether the text parses matters; the parsed point is discarded.
            ' System.Windows.Point.Parse expects the two coordinates separated by a comma or
            ' space, such as "10,20".
            Dim myPoint As System.Windows.Point = System.Windows.Point.Parse(txtBox.Text)
            Return True
        Catch ex As Exception
            MsgBox("Invalid point value.")
            txtBox.SelectAll()
            txtBox.Focus()
            Return False

        End Try

    End Function



    ''' <summary>
    ''' Returns the distance as a decimal number of feet, or Double.NaN after showing a message on
    ''' bad or non-positive input, so callers test the result with Double.IsNaN. The WPF overload
    ''' below works the same way.
    ''' </summary>
    Public Function validateDistanceTextBox(ByRef txtBox As TextBox, Optional positiveNumbersOnly As Boolean = False) As Double

        Dim dist As Double
        Dim valid As Boolean

        Dim t As String = txtBox.Text.Trim
        If IsNumeric(t) Then
            dist = CDbl(txtBox.Text)
            valid = True
        Else
            Try
                Dim ft, inch As Double

                ' Text before the apostrophe is feet; any text after it, trimmed and stripped of
                ' the inch mark, is inches. For "10' 6.25\"" that gives 10 + 6.25 / 12 = 10.5208.
                ' "10'" ends at the apostrophe, so inches stay 0 and the result is 10.
                If t.Contains("'") Then
                    ft = CDbl(t.Substring(0, t.IndexOf("'")))
                    If t.IndexOf("'") < t.Length - 1 Then inch = CDbl(t.Substring(t.IndexOf("'") + 1).Trim.Replace("""", ""))
                Else
                    ' With no feet mark the whole value is inches: "6\"" gives 6 / 12 = 0.5.
                    inch = CDbl(t.Replace("""", ""))
                End If

                dist = ft + inch / 12
                valid = True

            Catch ex As Exception
                ' Any conversion failure, such as a fraction like "1/2" or stray text, marks the
                ' entry invalid instead of raising an error.
                valid = False
            End Try

        End If

        If valid Then
            If positiveNumbersOnly = True And dist <= 0 Then
                MsgBox("Value must be number greater than zero.")
                txtBox.SelectAll()
                txtBox.Focus()
                Return Double.NaN
            Else
                Return dist
            End If
        Else
            MsgBox("Invalid distance value.  Distances must be entered as a decimal value or in the ft' in"" format." & vbNewLine _
                   & vbNewLine _
                   & "The following examples are valid entries:" & vbNewLine _
                   & "10" & vbNewLine _
                   & "10.5" & vbNewLine _
                   & "10'6""" & vbNewLine _
                   & "10' 6""" & vbNewLine _
                   & "10' 6.25""" & vbNewLine _
                   & vbNewLine _
                   & "Please note: Values cannot be entered as a fraction (1/2"").  They must be entered as a decimal (.5"")." & vbNewLine)
            txtBox.SelectAll()
            txtBox.Focus()
            Return Double.NaN
        End If

    End Function

    Public Function validateDistanceTextBox(ByRef txtBox As System.Windows.Controls.TextBox, Optional positiveNumbersOnly As Boolean = False) As Double

        Dim dist As Double
        Dim valid As Boolean

        Dim t As String = txtBox.Text.Trim
        If IsNumeric(t) Then
            dist = CDbl(txtBox.Text)
            valid = True
        Else
            Try
                Dim ft, inch As Double

                If t.Contains("'") Then
                    ft = CDbl(t.Substring(0, t.IndexOf("'")))
                    If t.IndexOf("'") < t.Length - 1 Then inch = CDbl(t.Substring(t.IndexOf("'") + 1).Trim.Replace("""", ""))
                Else
                    inch = CDbl(t.Replace("""", ""))
                End If

                dist = ft + inch / 12
                valid = True

            Catch ex As Exception
                valid = False
            End Try

        End If

        If valid Then
            If positiveNumbersOnly = True And dist <= 0 Then
                MsgBox("Value must be number greater than zero.")
                txtBox.SelectAll()
                txtBox.Focus()
                Return Double.NaN
            Else
                Return dist
            End If
        Else
            MsgBox("Invalid distance value.  Distances must be entered as a decimal value or in the ft' in"" format." & vbNewLine _
                   & vbNewLine _
                   & "The following examples are valid entries:" & vbNewLine _
                   & "10" & vbNewLine _
                   & "10.5" & vbNewLine _
                   & "10'6""" & vbNewLine _
                   & "10' 6""" & vbNewLine _
                   & "10' 6.25""" & vbNewLine _
                   & vbNewLine _
                   & "Please note: Values cannot be entered as a fraction (1/2"").  They must be entered as a decimal (.5"")." & vbNewLine)
            txtBox.SelectAll()
            txtBox.Focus()
            Return Double.NaN
        End If

    End Function

#End Region

#Region "File Paths"
    ''' <summary>
    ''' Takes the text after the last backslash; with no backslash, LastIndexOf gives -1 and the
    ''' whole string is returned. Without extension it cuts at the last dot, and a name with no dot
    ''' makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Function getFileNameFromFullPath(path As String, Optional WithExtension As Boolean = True) As String
        getFileNameFromFullPath = path.Substring(path.LastIndexOf("\") + 1)
        If WithExtension = False Then getFileNameFromFullPath = getFileNameFromFullPath.Substring(0, getFileNameFromFullPath.LastIndexOf("."))
    End Function

    Public Function getPathFromFullFileName(fileName As String) As String
        ' Everything before the last backslash, without the trailing separator: "C:\a\b.txt" gives
        ' "C:\a". A name with no backslash makes Substring throw.
        getPathFromFullFileName = fileName.Substring(0, fileName.LastIndexOf("\"))
    End Function

    ''' <summary>
    ''' Last folder name only: "C:\a\b.txt" gives "C:\a" and then "a".
    ''' </summary>
    Public Function getFolderFromFullFileName(fileName As String) As String
        getFolderFromFullFileName = getPathFromFullFileName(fileName)
        getFolderFromFullFileName = getFolderFromFullFileName.Substring(getFolderFromFullFileName.LastIndexOf("\") + 1)
    End Function
#End Region

#Region "ScrollbarWidth"
    Public Function ScrollbarWidth() As Integer
        ' A 22-pixel base width scaled for the display; at a DpiScaleFactor of 1.5 this gives 33.
        Return 22 * DpiScaleFactor
    End Function
#End Region

#Region "Scale Bitmap"
    ''' <summary>
    ''' Returns a new bitmap redrawn at the scaled size with high-quality bicubic sampling; 16x16 at
    ''' 1.5 gives 24x24. The source is left untouched, and the caller owns and disposes the result.
    ''' </summary>
    Public Function ScaleBitmap(ByRef oBitmap As System.Drawing.Bitmap, scaleFactor As Double) As System.Drawing.Bitmap

        Dim resized As New Bitmap(CInt(oBitmap.Width * scaleFactor), CInt(oBitmap.Height * scaleFactor))
        Dim g As Graphics = Graphics.FromImage(resized)

        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.DrawImage(oBitmap, New Rectangle(0, 0, resized.Width, resized.Height))

        ' The Graphics holds native resources and is released here; the resized bitmap itself
        ' stays alive for the caller.
        g.Dispose()

        Return resized

    End Function
#End Region

#Region "AutoSave Seconds"
    ''' <summary>
    ''' Converts the auto-save setting to seconds, for example 45 minutes becomes 2700. Off and any
    ''' unlisted setting give 0, which callers read as auto-save disabled. Keep the cases in step
    ''' with GetAutoSaveTimeSpan.
    ''' </summary>
    Public Function GetAutoSaveSeconds() As Integer
        Select Case csApp.Settings.AutoSaveDrawing
            Case CsAutoSaveDrawingFrequency.Off
                Return 0
            Case CsAutoSaveDrawingFrequency._15Minutes
                Return 15 * 60
            Case CsAutoSaveDrawingFrequency._30Minutes
                Return 30 * 60
            Case CsAutoSaveDrawingFrequency._45Minutes
                Return 45 * 60
            Case CsAutoSaveDrawingFrequency._1Hour
                Return 60 * 60
        End Select

        Return 0

    End Function

    ''' <summary>
    ''' TimeSpan form of the same setting; TimeSpan(0, 60, 0) is carried over into one hour. Off and
    ''' unlisted values give a zero span.
    ''' </summary>
    Public Function GetAutoSaveTimeSpan() As TimeSpan
        Select Case csApp.Settings.AutoSaveDrawing
            Case CsAutoSaveDrawingFrequency.Off
                Return New TimeSpan(0, 0, 0)
            Case CsAutoSaveDrawingFrequency._15Minutes
                Return New TimeSpan(0, 15, 0)
            Case CsAutoSaveDrawingFrequency._30Minutes
                Return New TimeSpan(0, 30, 0)
            Case CsAutoSaveDrawingFrequency._45Minutes
                Return New TimeSpan(0, 45, 0)
            Case CsAutoSaveDrawingFrequency._1Hour
                Return New TimeSpan(0, 60, 0)
        End Select

        Return New TimeSpan(0, 0, 0)

    End Function
#End Region

#Region "IsValidEmailAddress"
    ''' <summary>
    ''' Uses the MailAddress constructor as the validator: any input it rejects by throwing counts
    ''' as invalid. The parsed address is discarded.
    ''' </summary>
    Public Function IsValidEmailAddress(email As String) As Boolean
        Try
            Dim m As New System.Net.Mail.MailAddress(email)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

End Module
