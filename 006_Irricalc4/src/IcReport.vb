' Builds a project's irrigation reports as XPS files, shows them in the form's browser control,
' and exports them as XPS or PDF. calculateScheduling is the entry point. It picks a new temporary
' file name and chooses a builder from the two combo boxes. Each builder starts a fresh
' ReportDocument, writes the shared header with writeHeader, lays out month columns through
' writeScheduleTitle, writeStationRows and writeRow, and saves to reportFileName. The browser then
' navigates to that file. Export and the Calculate button reuse the project, file name and logo
' rectangle stored by the last run, so a report must be calculated before either is used.
Imports System
Imports System.IO
Imports ADODB
Imports XPSWriter
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Documents
Imports window = System.Windows
Imports System.Uri

''' <summary>
''' Report form: one report document at a time, with the scheduling options and their saved settings
''' kept in the fields below.
''' </summary>
Public Class IcReport
    Private pFileName As String
    Private pConn As Connection
    ''' <summary>
    ''' Starts as Scheduling; setting it through the ReportType property also retitles the form.
    ''' </summary>
    Private rType As IcReportType = IcReportType.Scheduling
    ''' <summary>
    ''' Set by initReportConnection: True when the report database path ends in ".mdf".
    ''' </summary>
    Private isSQLDatabase As Boolean
    Private schReportType As IcSchedulingReportType
    Private schSortType As IcSchedulingSortType
    Private schShowDetails As Boolean
    Private schShowSeconds As Boolean
    ''' <summary>
    ''' While True, the option change handlers skip saving settings, so filling the controls on Load
    ''' does not write the values straight back.
    ''' </summary>
    Private cancelEvents As Boolean
    Private pControllers As New Collection
    Private currProject As IcProject
    ''' <summary>
    ''' Replaced by each builder, and drawn on by writeRow and the other helpers through this shared
    ''' field.
    ''' </summary>
    Private xpsDoc As New ReportDocument
    ''' <summary>
    ''' Temporary path of the last report built; the browser shows it and export copies it.
    ''' </summary>
    Private reportFileName As String
    ''' <summary>
    ''' Where writeHeader drew the logo, in document units; PDF export multiplies it by 72 to redraw
    ''' the logo there.
    ''' </summary>
    Private clRect As window.Rect

    ''' <summary>
    ''' The setter updates the form caption and panel title, and shows the scheduling options only
    ''' for Scheduling. A value not listed, such as ControllerStationInformation, leaves caption and
    ''' panel as they were.
    ''' </summary>
    Private Property ReportType() As IcReportType
        Get
            Return rType
        End Get
        Set(ByVal value As IcReportType)
            rType = value
            Select Case rType
                Case IcReportType.Scheduling
                    Me.Text = "Scheduling Report - " & ProjectName
                    sfPanelReport.TitleText = "Scheduling Report"
                    sfPanelSchedulingOptions.Visible = True
                Case IcReportType.MAWA
                    Me.Text = "Maximum Applied Water Allowance Report - " & ProjectName
                    sfPanelReport.TitleText = "Maximum Applied Water Allowance Report"
                    sfPanelSchedulingOptions.Visible = False
                Case IcReportType.APD
                    Me.Text = "Average Peak Demand Report - " & ProjectName
                    sfPanelReport.TitleText = "Average Peak Demand Report"
                    sfPanelSchedulingOptions.Visible = False
                Case IcReportType.EAWU
                    Me.Text = "Estimated Annual Water Usage Report - " & ProjectName
                    sfPanelReport.TitleText = "Estimated Annual Water Usage Report"
                    sfPanelSchedulingOptions.Visible = False
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Untyped, so it holds an Object. The setter repeats the ReportType captions so the title
    ''' picks up the new project name.
    ''' </summary>
    Private Property ProjectFileName
        Get
            Return pFileName
        End Get
        Set(ByVal value)
            pFileName = value
            Select Case ReportType
                Case IcReportType.Scheduling
                    Me.Text = "Scheduling Report - " & ProjectName
                    sfPanelReport.TitleText = "Scheduling Report"
                    sfPanelSchedulingOptions.Visible = True
                Case IcReportType.MAWA
                    Me.Text = "Maximum Applied Water Allowance Report - " & ProjectName
                    sfPanelReport.TitleText = "Maximum Applied Water Allowance Report"
                    sfPanelSchedulingOptions.Visible = False
                Case IcReportType.APD
                    Me.Text = "Average Peak Demand Report - " & ProjectName
                    sfPanelReport.TitleText = "Average Peak Demand Report"
                    sfPanelSchedulingOptions.Visible = False
                Case IcReportType.EAWU
                    Me.Text = "Estimated Annual Water Usage Report - " & ProjectName
                    sfPanelReport.TitleText = "Estimated Annual Water Usage Report"
                    sfPanelSchedulingOptions.Visible = False
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Strips the folder and the extension. For "C:\Jobs\Park.icp", the text after the last "\" is
    ''' "Park.icp", which becomes "Park". With no "\", LastIndexOf gives -1 and the whole string is
    ''' kept. With no ".", Substring(0, -1) throws and the result is "".
    ''' </summary>
    Private ReadOnly Property ProjectName() As String
        Get
            ProjectName = ""
            Try
                ProjectName = ProjectFileName.Substring(ProjectFileName.LastIndexOf("\") + 1)
                ProjectName = ProjectName.Substring(0, ProjectName.LastIndexOf("."))
            Catch ex As Exception
                ProjectName = ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Chooses the provider by file extension: ".mdf" opens through SQL Native Client on a local
    ''' SQLEXPRESS user instance, and any other path opens through the Jet OLE DB provider. Returns
    ''' True when the connection opens; otherwise it shows the error, driver and path in a message
    ''' box and returns False.
    ''' </summary>
    Private Function initReportConnection() As Boolean
        Dim errMsg As String
        If App.ReportDatabasePath.ToLower.EndsWith(".mdf") Then
            isSQLDatabase = True
            Try
                Dim pConnString As String = "Driver={SQL Native Client};Server=.\SQLEXPRESS; User Instance=True; Database=" & App.ReportDatabasePath & "; Trusted_Connection=Yes;"
                pConn = New ADODB.Connection
                ' Set before Open so that recordsets from this connection use client-side cursors.
                pConn.CursorLocation = CursorLocationEnum.adUseClient
                pConn.Open(pConnString)
                initReportConnection = True
            Catch ex As Exception
                errMsg &= "Error initializing connection to report database:" & vbCrLf & vbCrLf
                errMsg &= "Error Description:  " & ex.Message & vbCrLf
                errMsg &= "Driver:  SQL Native Client" & vbCrLf
                errMsg &= "DB Location:  " & App.ReportDatabasePath & vbCrLf & vbCrLf
                MsgBox(errMsg)
                initReportConnection = False
            End Try
        Else
            isSQLDatabase = False
            Try
                pConn = New ADODB.Connection
                pConn.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & App.ReportDatabasePath & "; User Id=Admin; Password=")
                initReportConnection = True
            Catch ex As Exception
                errMsg &= "Error initializing connection to report database:" & vbCrLf & vbCrLf
                errMsg &= "Error Description:  " & ex.Message & vbCrLf
                errMsg &= "Provider:  Microsoft.Jet.OLEDB.4.0" & vbCrLf
                errMsg &= "DB Location:  " & App.ReportDatabasePath & vbCrLf & vbCrLf
                MsgBox(errMsg)
                initReportConnection = False
            End Try
        End If
    End Function
    

    ''' <summary>
    ''' Stores the project for the Calculate and Export buttons. A fresh 12-character name means
    ''' each run writes a new file instead of the one on display. The report combo's index is
    ''' compared with IcSchedulingReportType values. For any index not matched, no builder runs, yet
    ''' the browser is still pointed at the new name.
    ''' </summary>
    Public Sub calculateScheduling(ByRef Project As IcProject)
        currProject = Project
        reportFileName = tempPath & "\" & generateRandomString(12) & ".xps"
        Select Case cmbReportType.SelectedIndex
            Case IcSchedulingReportType.Full, IcSchedulingReportType.Base
                If cmbSortType.SelectedIndex = IcSchedulingSortType.ByProgram Then
                    Me.ReportType = IcReportType.Scheduling
                    calculateSchedulingByProgram(Project)
                Else
                    Me.ReportType = IcReportType.Scheduling
                    calculateSchedulingByStation(Project)
                End If
            Case IcSchedulingReportType.StationInformation
                Me.ReportType = IcReportType.ControllerStationInformation
                calculateControllerStationInformation(Project)
        End Select
        ' The builders save the document before returning, so the file exists by the time the
        ' browser loads it.
        wbMain.Navigate(reportFileName)
    End Sub

    ''' <summary>
    ''' Company lines go down the right edge. The logo is then drawn at the left, level with them
    ''' and as tall as that block. Next comes a gray title bar with the date, then site and contact
    ''' details in two columns, the second starting at mid-page.
    ''' </summary>
    Private Sub writeHeader(ByRef xpsDoc As ReportDocument, ByRef Project As IcProject, title As String)
        Dim yTop As Double = xpsDoc.CurrPage.CurrPoint.Y
        Dim yMax, clHeight As Double
        xpsDoc.CurrFontStyle.Bold = False
        xpsDoc.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Right
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Right, xpsDoc.CurrPage.CurrPoint.Y), App.Settings.CompanyName)
        xpsDoc.NewLine(1)
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Right, xpsDoc.CurrPage.CurrPoint.Y), App.Settings.CompanyAddress1)
        xpsDoc.NewLine(1)
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Right, xpsDoc.CurrPage.CurrPoint.Y), App.Settings.CompanyCity & ", " & App.Settings.CompanyState & " " & App.Settings.CompanyZip)
        xpsDoc.NewLine(1)
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Right, xpsDoc.CurrPage.CurrPoint.Y), App.Settings.CompanyPhone)
        xpsDoc.NewLine(1)
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Right, xpsDoc.CurrPage.CurrPoint.Y), App.Settings.CompanyFax)
        xpsDoc.NewLine(1)
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Right, xpsDoc.CurrPage.CurrPoint.Y), App.Settings.CompanyEmail)
        xpsDoc.NewLine(1)
        yMax = xpsDoc.CurrPage.CurrPoint.Y
        ' Returns to the top of the company block so the logo sits beside it rather than below.
        xpsDoc.CurrPage.CurrPoint.Y = yTop
        If App.Settings.CompanyLogo <> "" Then
            clHeight = yMax - yTop
            Try
                Dim clImgSource As Windows.Media.Imaging.BitmapImage = New Windows.Media.Imaging.BitmapImage(New System.Uri(App.Settings.CompanyLogo))
                clRect.X = xpsDoc.CurrPage.CurrPoint.X
                clRect.Y = xpsDoc.CurrPage.CurrPoint.Y
                clRect.Height = clHeight
                ' Keeps the image's aspect ratio: with a block 0.9 tall and a 200×100 image, the
                ' width is 0.9 / 100 × 200 = 1.8.
                clRect.Width = clRect.Height / clImgSource.Height * clImgSource.Width
                ' clRect stays in its field so PDF export can draw the logo at the same place.
                xpsDoc.DrawImage(clImgSource, clRect)
            Catch ex As Exception

            End Try
        End If
        ' Continues below the company block; the logo is no taller than that block, so nothing
        ' overlaps.
        xpsDoc.CurrPage.CurrPoint.Y = yMax
        xpsDoc.NewLine(1)

        xpsDoc.CurrFontStyle.Font = "Arial"
        xpsDoc.CurrFontStyle.Color = Colors.Black
        xpsDoc.CurrFontStyle.Bold = True
        xpsDoc.CurrFontStyle.Size = 0.15
        xpsDoc.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Left
        Dim labelSize As Size = xpsDoc.CurrFontStyle.GetTextSize(title)
        ' The bar is 0.02 taller than the title text, and the 0.01 step below centers the text
        ' with 0.01 of margin above and below.
        xpsDoc.DrawRectangle(New window.Rect(xpsDoc.CurrPage.CurrPoint.X, xpsDoc.CurrPage.CurrPoint.Y, xpsDoc.PageBounds.Width, labelSize.Height + 0.02), Colors.LightGray, Colors.LightGray, 0.01)

        xpsDoc.CurrPage.CurrPoint.Y += 0.01
        xpsDoc.DrawText(title)
        xpsDoc.CurrFontStyle.Bold = True
        xpsDoc.CurrFontStyle.Size = 0.15
        xpsDoc.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Right
        ' Drawn on the same line as the title, since no NewLine comes between them; it sits 0.05
        ' inside the right edge.
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Right - 0.05, xpsDoc.CurrPage.CurrPoint.Y), Date.Now.ToShortDateString)
        xpsDoc.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Left
        xpsDoc.NewLine(1)
        xpsDoc.NewLine(1)

        Dim x1, x2 As Double
        x1 = xpsDoc.PageBounds.Left
        x2 = xpsDoc.PageBounds.Left + xpsDoc.PageBounds.Width / 2

        xpsDoc.CurrFontStyle.Bold = True
        xpsDoc.CurrFontStyle.Size = 0.13
        xpsDoc.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Left
        xpsDoc.DrawText(New Point(x1, xpsDoc.CurrPage.CurrPoint.Y), "Project Site Information")
        xpsDoc.DrawText(New Point(x2, xpsDoc.CurrPage.CurrPoint.Y), "Project Contact Information")
        xpsDoc.NewLine(1)

        xpsDoc.CurrFontStyle.Bold = False
        xpsDoc.CurrFontStyle.Size = 0.12

        xpsDoc.DrawText(New Point(x1, xpsDoc.CurrPage.CurrPoint.Y), Project.JobNumber)
        xpsDoc.DrawText(New Point(x2, xpsDoc.CurrPage.CurrPoint.Y), Project.ContactName)
        xpsDoc.NewLine(1)

        xpsDoc.DrawText(New Point(x1, xpsDoc.CurrPage.CurrPoint.Y), Project.SiteName)
        xpsDoc.DrawText(New Point(x2, xpsDoc.CurrPage.CurrPoint.Y), Project.ContactAddress)
        xpsDoc.NewLine(1)


        xpsDoc.DrawText(New Point(x1, xpsDoc.CurrPage.CurrPoint.Y), Project.SiteAddress)
        xpsDoc.DrawText(New Point(x2, xpsDoc.CurrPage.CurrPoint.Y), [String].Concat(Project.ContactCity, ", ", Project.ContactState, " ", Project.ContactZip))
        xpsDoc.NewLine(1)

        xpsDoc.DrawText(New Point(x1, xpsDoc.CurrPage.CurrPoint.Y), [String].Concat(Project.SiteCity, ", ", Project.SiteState, " ", Project.SiteZip))
        xpsDoc.DrawText(New Point(x2, xpsDoc.CurrPage.CurrPoint.Y), Project.ContactPhone)
        xpsDoc.NewLine(1)


        ' The email has no site-column counterpart, so only the right column is written.
        xpsDoc.DrawText(New Point(x2, xpsDoc.CurrPage.CurrPoint.Y), Project.ContactEmail)
        xpsDoc.NewLine(1)


        ' An extra blank line separates the header from the report body.
        xpsDoc.NewLine(1)

    End Sub

    ''' <summary>
    ''' The schedule of each controller, program by program: per station the minutes per cycle and,
    ''' with details shown, the cycles per day and days between irrigations, month by month.
    ''' </summary>
    Private Sub calculateSchedulingByProgram(ByRef Project As IcProject)
        ' A new document each time, so pages from an earlier report are not carried over.
        xpsDoc = New ReportDocument
        writeHeader(xpsDoc, Project, "Scheduling Report by Program")
        For Each ctrl As IcController In Project.Controllers
            writeScheduleTitle(ctrl, "Program / Station")
            For Each prog As IcControllerProgram In ctrl.CalculatedSchedule.programs
                ' The program's daily total comes first, followed by one row block per station in
                ' that program.
                writeRow("Program " & prog.programId & " per day", Function(j) convRuntimeHoursAndMinutes(prog.TotalRuntimePerDay(j)))
                For Each st As IcStation In prog.stations
                    writeStationRows(st.stationNumber & " " & st.name, st)
                Next
            Next
            ' After all programs, one row of monthly totals for the controller.
            writeRow("Total per month", Function(j) convRuntimeHoursAndMinutes(ctrl.CalculatedSchedule.totalRuntimePerMonth(j)))
        Next
        xpsDoc.SaveDocument(reportFileName)
    End Sub

    ''' <summary>The same schedule station by station, with a station's part on each of its programs.</summary>
    Private Sub calculateSchedulingByStation(ByRef Project As IcProject)
        ' A new document, so pages from an earlier report are not carried over.
        xpsDoc = New ReportDocument
        writeHeader(xpsDoc, Project, "Scheduling Report by Station")
        For Each ctrl As IcController In Project.Controllers
            writeScheduleTitle(ctrl, "Station / Program")
            For Each st As IcStation In ctrl.stations
                For Each prog As IcControllerProgram In ctrl.CalculatedSchedule.programs
                    For Each ps As IcStation In prog.stations
                        ' Keys match the controller's station to its entry in each program. A
                        ' station appears once per program that contains it and not at all if none
                        ' does. The label comes from st, but the values come from ps, the entry
                        ' calculated for that program.
                        If ps.key = st.key Then writeStationRows(st.stationNumber & " " & st.name & " - " & prog.programId, ps)
                    Next
                Next
            Next
            ' After all stations, one row of monthly totals for the controller.
            writeRow("Total per month", Function(j) convRuntimeHoursAndMinutes(ctrl.CalculatedSchedule.totalRuntimePerMonth(j)))
        Next
        xpsDoc.SaveDocument(reportFileName)
    End Sub

    ''' <summary>Each controller's watering day options and programs, and each station's values.</summary>
    Private Sub calculateControllerStationInformation(ByRef Project As IcProject)
        xpsDoc = New ReportDocument
        writeHeader(xpsDoc, Project, "Controller/Station Information")
        ' Body text is 0.1 throughout; bold is switched on only for each controller's line.
        xpsDoc.CurrFontStyle.Size = 0.1
        For Each ctrl As IcController In Project.Controllers
            xpsDoc.CurrFontStyle.Bold = True
            writeRow(ctrl.manufacturerName & " " & ctrl.name & ", " & ctrl.numberOfStations & " stations", Nothing)
            xpsDoc.CurrFontStyle.Bold = False
            Dim days As New List(Of String)
            If ctrl.wdOdd Then days.Add("odd days")
            If ctrl.wdEven Then days.Add("even days")
            If ctrl.wdEvery2ndDay Then days.Add("every 2nd day")
            If ctrl.wdEvery3rdDay Then days.Add("every 3rd day")
            If ctrl.wdEvery5thDay Then days.Add("every 5th day")
            If ctrl.wdVariable Then days.Add("variable up to " & ctrl.wdVariableNumber & " days")
            ' Zero or negative calendar entries are skipped: with 7, 0 and 14 the row gains "7-day
            ' calendar, 14-day calendar". With no options set, the row reads just "Watering days:
            ' ".
            For Each n In {ctrl.wdCalendarDays1, ctrl.wdCalendarDays2, ctrl.wdCalendarDays3}.Where(Function(d) d > 0)
                days.Add(n & "-day calendar")
            Next
            writeRow("Watering days: " & String.Join(", ", days), Nothing)
            For Each prog As IcControllerProgram In ctrl.programs
                writeRow("Program " & prog.programId & ": " & prog.startTimes & " starts, " & prog.minimum & " to " & prog.maximum & " minutes, looping " & prog.loopingYesNo, Nothing)
            Next
            For Each st As IcStation In ctrl.stations
                ' Both rates are converted with convIcInMmToUnits, rounded to two places, and
                ' share the same rate label.
                writeRow(st.name & ": " & getIrrigationType(st.irrigationType) & ", programs " & st.programAssignment &
                    ", precipitation rate " & Math.Round(convIcInMmToUnits(st.precipitationRate), 2) & " " & getIcPrecipRateLabel(False) &
                    ", infiltration rate " & Math.Round(convIcInMmToUnits(st.infiltrationRate), 2) & " " & getIcPrecipRateLabel(False) &
                    ", efficiency " & st.stationEfficiency & ", allowable depletion " & st.allowableDepletion, Nothing)
                ' One value per month, j from 0 to 11; root depth is converted from feet and
                ' rounded to two places.
                writeRow("   Plant factor", Function(j) st.MPF(j).ToString)
                writeRow("   Root depth " & getIcFeetMeterLabel(True), Function(j) Math.Round(convIcFeetToUnits(st.MRD(j)), 2).ToString)
            Next
            xpsDoc.NewLine(1)
        Next
        xpsDoc.SaveDocument(reportFileName)
    End Sub

    ' Calculates the controller's schedule for the chosen report type and writes its title and month row.
    Private Sub writeScheduleTitle(ctrl As IcController, caption As String)
        ' Both schedule builders read CalculatedSchedule only after this call. The combo index is
        ' cast directly to IcSchedulingReportType, so the combo's item order must match the enum.
        ctrl.Calculate(CType(cmbReportType.SelectedIndex, IcSchedulingReportType))
        xpsDoc.CurrFontStyle.Size = 0.1
        xpsDoc.CurrFontStyle.Bold = True
        writeRow(ctrl.manufacturerName & " " & ctrl.name, Nothing)
        ' The caption row doubles as the month header and inherits the bold set above.
        writeRow(caption, Function(j) getAbbreviatedMonthName(j))
        xpsDoc.CurrFontStyle.Bold = False
    End Sub

    ''' <summary>
    ''' Writes the minutes-per-cycle row, with seconds shown as the checkbox says. With details
    ''' checked it adds indented cycles-per-day and days-between rows, rounded to one decimal.
    ''' </summary>
    Private Sub writeStationRows(label As String, st As IcStation)
        writeRow(label, Function(j) convRuntime(st.Minutes(j), chkShowSeconds.Checked))
        If chkShowDetails.Checked Then
            writeRow("   Cycles per day", Function(j) Math.Round(st.Cycles(j), 1).ToString)
            writeRow("   Days between", Function(j) Math.Round(st.DBI(j), 1).ToString)
        End If
    End Sub

    ' One line: the label at the left, then (when cell is given) one right-aligned value per month.
    Private Sub writeRow(label As String, cell As Func(Of Integer, String))
        ' The label column is 1.6 wide and the remaining width is split into 12 month columns,
        ' each value right-aligned at its column's right edge. For a page 7.5 wide, each column is
        ' (7.5 − 1.6) / 12 ≈ 0.49. January ends about 2.09 from the left edge, and December ends
        ' exactly at the right edge.
        Dim labelWidth As Double = 1.6
        Dim colWidth As Double = (xpsDoc.PageBounds.Width - labelWidth) / 12
        xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Left, xpsDoc.CurrPage.CurrPoint.Y), label)
        If cell IsNot Nothing Then
            xpsDoc.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Right
            For j = 0 To 11
                xpsDoc.DrawText(New Point(xpsDoc.PageBounds.Left + labelWidth + colWidth * (j + 1), xpsDoc.CurrPage.CurrPoint.Y), cell(j))
            Next
            ' Restored to Left, since the other writers draw their labels without setting
            ' alignment; font size and bold are left as the caller set them.
            xpsDoc.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Left
        End If
        xpsDoc.NewLine(1)
    End Sub

    ''' <summary>
    ''' Passes the form to saveForm when it closes; Load calls loadForm as the counterpart.
    ''' </summary>
    Private Sub IcReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        saveForm(Me)
    End Sub

    Private Sub IcReport_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Help opens the compiled help file from the application folder at its keyword index.
        HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        HelpProvider.SetHelpKeyword(Me, "")
        HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        ' Setting SelectedIndex and Checked below raises the change handlers, and this flag keeps
        ' them from saving those values again.
        cancelEvents = True
        schReportType = LoadIrricalcSetting("SchReportType", 0)
        schSortType = LoadIrricalcSetting("SchSortType", 0)
        schShowDetails = LoadIrricalcSetting("SchShowDetails", True)
        schShowSeconds = LoadIrricalcSetting("SchShowSeconds", True)
        cmbReportType.SelectedIndex = schReportType
        cmbSortType.SelectedIndex = schSortType
        chkShowDetails.Checked = schShowDetails
        chkShowSeconds.Checked = schShowSeconds
        Me.TopMost = App.TopMost

        loadForm(Me)
        ' Cleared only after loadForm, so user changes from here on are saved.
        cancelEvents = False
    End Sub

    ''' <summary>
    ''' Saving is skipped while cancelEvents is set, but the enabling below always runs. Indexes 0
    ''' and 1 enable sort, details and seconds, and other indexes disable them; the
    ''' station-information builder reads none of these controls.
    ''' </summary>
    Private Sub cmbReportType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReportType.SelectedIndexChanged
        If Not cancelEvents Then
            schReportType = sender.SelectedIndex
            SaveIrricalcSetting("SchReportType", CInt(schReportType))
        End If

        If cmbReportType.SelectedIndex < 2 Then
            'Enable Scheduling Report Options
            Label1.Enabled = True
            cmbSortType.Enabled = True
            chkShowDetails.Enabled = True
            chkShowSeconds.Enabled = True
        Else
            'disable Scheduling Report Options
            Label1.Enabled = False
            cmbSortType.Enabled = False
            chkShowDetails.Enabled = False
            chkShowSeconds.Enabled = False
        End If
    End Sub

    Private Sub cmbSortType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSortType.SelectedIndexChanged
        If Not cancelEvents Then
            schSortType = sender.SelectedIndex
            SaveIrricalcSetting("SchSortType", CInt(schSortType))
        End If
    End Sub
    Private Sub chkShowDetails_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowDetails.CheckedChanged
        If Not cancelEvents Then
            schShowDetails = sender.Checked
            ' The Boolean is saved as its text, "True" or "False".
            SaveIrricalcSetting("SchShowDetails", schShowDetails.ToString)
        End If
    End Sub
    Private Sub chkShowSeconds_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowSeconds.CheckedChanged
        If Not cancelEvents Then
            schShowSeconds = sender.Checked
            SaveIrricalcSetting("SchShowSeconds", schShowSeconds.ToString)
        End If
    End Sub
    Private Sub btnSchCalculate_Click(sender As System.Object, e As System.EventArgs) Handles btnSchCalculate.Click
        ' Reuses the project stored by the last calculateScheduling call; before any such call
        ' currProject is Nothing.
        calculateScheduling(currProject)
    End Sub

    ''' <summary>
    ''' The suggested file name follows the report type, and the dialog opens in the project's
    ''' folder. Filter 1 copies the temporary XPS file as it is; filter 2 produces a PDF.
    ''' </summary>
    Private Sub btnExport_Click(sender As System.Object, e As System.EventArgs) Handles btnExport.Click
        Dim exportDialog As New SaveFileDialog
        exportDialog.OverwritePrompt = True
        exportDialog.AddExtension = True
        exportDialog.InitialDirectory = currProject.ProjectPath
        exportDialog.Filter = "Microsoft XPS (*.xps)|*.xps|Adobe PDF (*.pdf)|*.pdf"

        Select Case ReportType
            Case IcReportType.Scheduling
                exportDialog.FileName = currProject.ProjectName & " - Schedule.xps"
            Case IcReportType.ControllerStationInformation
                exportDialog.FileName = currProject.ProjectName & " - Controller Station Information.xps"

            Case IcReportType.MAWA
                exportDialog.FileName = currProject.ProjectName & " - MAWA.xps"
            Case IcReportType.EAWU
                exportDialog.FileName = currProject.ProjectName & " - EAWU.xps"
            Case IcReportType.APD
                exportDialog.FileName = currProject.ProjectName & " - APD.xps"
        End Select

        If exportDialog.ShowDialog = DialogResult.OK Then
            Select Case exportDialog.FilterIndex
                Case 1 'XPS
                    Try
                        IO.File.Copy(reportFileName, exportDialog.FileName, True)
                    Catch ex As Exception
                        MsgBox("Error writing XPS document:  " & ex.Message)
                    End Try
                Case 2
                    ' For "Park.pdf" this is "Park.xps" in the same folder. Only that XPS path is
                    ' given to the converter, and the code then opens the chosen ".pdf" name,
                    ' relying on the converter writing its output there.
                    Dim tmpXPS As String = IO.Path.ChangeExtension(exportDialog.FileName, ".xps")
                    Dim tmpXPSExists As Boolean = False
                    Dim writeLogo As Boolean = False
                    ' A pre-existing XPS of that name is overwritten by the copy but kept
                    ' afterward; a copy made only for conversion is deleted.
                    If IO.File.Exists(tmpXPS) Then
                        tmpXPSExists = True
                    End If
                    Try
                        IO.File.Copy(reportFileName, tmpXPS, True)
                    Catch ex As Exception
                        MsgBox("Error initializing PDF document:  " & ex.Message)
                        Exit Sub
                    End Try

                    PdfSharp.Xps.XpsConverter.Convert(tmpXPS)
                    Try
                        If Not tmpXPSExists Then
                            IO.File.Delete(tmpXPS)
                        End If
                    Catch ex As Exception

                    End Try

                    ' The logo is drawn again on the PDF's first page when one is configured: for
                    ' scheduling reports only when details are shown, and for every other type
                    ' always.
                    If App.Settings.CompanyLogo <> "" Then
                        If ReportType = IcReportType.Scheduling Or ReportType = IcReportType.Scheduling Then
                            If chkShowDetails.Checked Then
                                writeLogo = True
                            End If
                        Else
                            writeLogo = True
                        End If
                    End If
                    If writeLogo Then
                        Try

                            Dim pdoc As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(exportDialog.FileName, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Modify)
                            Dim page As PdfSharp.Pdf.PdfPage
                            page = pdoc.Pages(0)
                            Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page, PdfSharp.Drawing.XGraphicsPdfPageOptions.Append)
                            Dim xImg As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromFile(App.Settings.CompanyLogo)
                            ' Uses the rectangle from the last writeHeader, multiplied by 72 into
                            ' PDF points. Append draws it over the page's existing content, and
                            ' any failure leaves the PDF without the logo.
                            gfx.DrawImage(xImg, clRect.X * 72, clRect.Y * 72, clRect.Width * 72, clRect.Height * 72)
                            pdoc.Save(exportDialog.FileName)
                        Catch ex As Exception

                        End Try
                    End If
            End Select
        End If
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        ' Printing goes through the browser control's own print dialog for the document on
        ' display.
        wbMain.ShowPrintDialog()
    End Sub
End Class
