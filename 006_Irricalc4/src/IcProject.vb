Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' The project window: the project's site and contact data, its ETo location, its water budget
''' (MAWA, EAWU and APD) and its controllers with their stations. The part's dialogs are opened from
''' its menu, and the project is kept in a plain-text .ic4 file.
''' </summary>
Public Class IcProject
    Inherits Form

    ''' <summary>
    ''' The thirteen string properties start as "" and are bound to the Project tab's text boxes in
    ''' New; they are the first values written to a .ic4 file.
    ''' </summary>
    Public Property JobNumber As String = ""
    Public Property SiteName As String = ""
    Public Property SiteAddress As String = ""
    Public Property SiteCity As String = ""
    Public Property SiteState As String = ""
    Public Property SiteZip As String = ""
    Public Property ContactName As String = ""
    Public Property ContactAddress As String = ""
    Public Property ContactCity As String = ""
    Public Property ContactState As String = ""
    Public Property ContactZip As String = ""
    Public Property ContactPhone As String = ""
    Public Property ContactEmail As String = ""
    Public Property ProjectFileName As String = ""

    Public Property EtoData As New IcEtoData
    Public Property MawaArea As New IcMawaArea
    Public Property EawuSite As New IcEawuSite
    Public Property ApdArea As New IcApdArea
    ''' <summary>
    ''' A one-based VB Collection of IcController; list box index i maps to Controllers(i + 1).
    ''' </summary>
    Public Property Controllers As New Collection

    Public ReadOnly Property ProjectPath As String
        Get
            ' An unsaved project, with ProjectFileName "", gets an empty path and is never passed
            ' to GetDirectoryName.
            Return If(ProjectFileName = "", "", IO.Path.GetDirectoryName(ProjectFileName))
        End Get
    End Property

    Public ReadOnly Property ProjectName As String
        Get
            ' Gives "" for an unsaved project; refreshProject shows that as "New Project", and
            ' Save As offers it as the file name.
            Return IO.Path.GetFileNameWithoutExtension(ProjectFileName)
        End Get
    End Property

    ' The project values a .ic4 file holds, in the order they are written.
    Private Shared ReadOnly savedNames() As String = Split("JobNumber,SiteName,SiteAddress,SiteCity,SiteState,SiteZip,ContactName,ContactAddress,ContactCity,ContactState,ContactZip,ContactPhone,ContactEmail,EtoData,MawaArea,EawuSite,ApdArea,Controllers", ",")

    Private tblInfo As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
    Private tblBudget As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
    Private txtArea, txtPlantFactor, txtEfficiency, txtRainfall, txtHours, txtDays As TextBox
    Private lblArea, lblRainfall As Label
    Private lblEto As New Label With {.AutoSize = True}
    Private lblResults As New Label With {.AutoSize = True}
    Private lstControllers As New ListBox With {.Dock = DockStyle.Left, .Width = 220}
    Private lstStations As New ListBox With {.Dock = DockStyle.Left, .Width = 160}
    Private pgStation As New PropertyGrid With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Irricalc"
        Size = New Size(760, 520)
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        ' The first 13 saved names are the string properties. Each gets a text box bound to it and
        ' a caption with a space before every inner capital, e.g. ContactEmail becomes "Contact
        ' Email".
        For Each n In savedNames.Take(13)
            Dim t As New TextBox With {.Width = 300}
            ' OnPropertyChanged writes each keystroke to the property at once. The auto-properties
            ' raise no change event, so refreshProject pulls new values back into the boxes with
            ' ReadValue.
            t.DataBindings.Add("Text", Me, n, False, DataSourceUpdateMode.OnPropertyChanged)
            tblInfo.Controls.AddRange({New Label With {.Text = Regex.Replace(n, "(\B[A-Z])", " $1"), .AutoSize = True}, t})
        Next
        ' The area and rainfall rows get empty captions and hand back their labels, which setUnits
        ' fills with unit names.
        txtArea = addBudgetRow("", lblArea) : txtPlantFactor = addBudgetRow("Plant factor") : txtEfficiency = addBudgetRow("System efficiency")
        txtRainfall = addBudgetRow("", lblRainfall) : txtHours = addBudgetRow("Hours per day") : txtDays = addBudgetRow("Days per week")
        Dim btnCalc As New Button With {.Text = "Calculate", .AutoSize = True}
        AddHandler btnCalc.Click, Sub() calculateWaterBudget()
        ' lblEto and the button make one row, and lblResults spans both columns of the row below.
        tblBudget.Controls.AddRange({lblEto, btnCalc, lblResults})
        tblBudget.SetColumnSpan(lblResults, 2)
        tabs.TabPages.Add("Project") : tabs.TabPages(0).Controls.Add(tblInfo)
        tabs.TabPages.Add("Water Budget") : tabs.TabPages(1).Controls.Add(tblBudget)
        ' Docking is laid out from the last control added, so lstControllers sits leftmost,
        ' lstStations beside it, and pgStation fills the rest.
        tabs.TabPages.Add("Controllers") : tabs.TabPages(2).Controls.AddRange({pgStation, lstStations, lstControllers})
        AddHandler lstControllers.SelectedIndexChanged, Sub() showStations()
        AddHandler lstStations.SelectedIndexChanged, Sub() pgStation.SelectedObject = selectedStation()
        ' Editing a station in the grid rebuilds the station list, so the name and program shown
        ' there follow the edit.
        AddHandler pgStation.PropertyValueChanged, Sub() showStations()

        Dim menu As New MenuStrip
        With DirectCast(menu.Items.Add("&File"), ToolStripMenuItem).DropDownItems
            .Add("&Open...", Nothing, AddressOf openClick)
            .Add("&Save", Nothing, AddressOf saveClick)
            .Add("Save &As...", Nothing, AddressOf saveAsClick)
        End With
        With DirectCast(menu.Items.Add("&Tools"), ToolStripMenuItem).DropDownItems
            .Add("&ETo Database...", Nothing, AddressOf etoClick)
            .Add("&Plant Factor...", Nothing, AddressOf plantFactorClick)
            .Add("P&recipitation Rate...", Nothing, AddressOf precipitationClick)
            .Add("&Options...", Nothing, AddressOf optionsClick)
        End With
        With DirectCast(menu.Items.Add("&Controllers"), ToolStripMenuItem).DropDownItems
            .Add("&Add Controller...", Nothing, AddressOf addControllerClick)
            .Add("&Remove Controller", Nothing, AddressOf removeControllerClick)
            .Add("Add &Station", Nothing, AddressOf addStationClick)
            .Add("Remove S&tation", Nothing, AddressOf removeStationClick)
            .Add("&Program Assignment...", Nothing, AddressOf programsClick)
        End With
        DirectCast(menu.Items.Add("&Report"), ToolStripMenuItem).DropDownItems.Add("&Scheduling Report...", Nothing, AddressOf reportClick)
        Controls.AddRange({tabs, menu})
        MainMenuStrip = menu
    End Sub

    Private Function addBudgetRow(caption As String, Optional ByRef lbl As Label = Nothing) As TextBox
        lbl = New Label With {.Text = caption, .AutoSize = True}
        ' The function name is the return variable; the new text box goes in right after its
        ' label, filling one row of the two-column table.
        addBudgetRow = New TextBox With {.Width = 120}
        tblBudget.Controls.AddRange({lbl, addBudgetRow})
    End Function

    Private Sub IcProject_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Settings, data and the connection are set up before refreshProject shows values; a
        ' connection already given by the host is kept.
        App.Settings.Load()
        initIrricalcData()
        If conn Is Nothing Then conn = GetDatabaseConnection()
        TopMost = App.TopMost
        refreshProject()
    End Sub

    ''' <summary>Works out the water budget and shows it in the current units; IcOptions calls it on every open project.</summary>
    Public Sub setUnits()
        ' Results are recomputed from the stored inputs before anything is shown, so a call from
        ' IcOptions after a unit change both recomputes and redisplays.
        MawaArea.calculateEtoAdjustmentFactor()
        MawaArea.calculateResults()
        EawuSite.calculateResults()
        ApdArea.calculateResults()
        lblArea.Text = "Total irrigated area " & getIcSqFeetMeterLabel(True)
        lblRainfall.Text = "Annual rainfall " & getIcInMmLabel(True)
        ' Area is stored in square feet and shown in the chosen units, rounded to two places;
        ' calculateWaterBudget applies the inverse conversion when it reads the area back.
        txtArea.Text = Math.Round(convTotalAreaFromSquareFeet(MawaArea.totalIrrigatedArea, IcTotalIrrigatedAreaType.SquareFeetOrMeters), 2)
        txtPlantFactor.Text = MawaArea.plantFactorCoefficient
        txtEfficiency.Text = MawaArea.systemEfficiency
        txtRainfall.Text = Math.Round(convIcInMmToUnits(EawuSite.averageAnnualRainfall), 2)
        txtHours.Text = ApdArea.hoursPerDay
        txtDays.Text = ApdArea.daysPerWeek
        lblEto.Text = "ETo: " & EtoData.Area & " / " & EtoData.Location & ", annual " & Math.Round(convIcInMmToUnits(EtoData.AnnualRate), 2) & " " & getIcInMmLabel(False)
        Dim r As String = ""
        ' Each pass builds one unit line. Choose picks the i-th of four MAWA and four EAWU
        ' results, which share the label from getIcResultsLabel(i). N2 shows 1234.5 as 1,234.50 in
        ' an en-US culture.
        For i = 1 To 4
            r &= String.Format("MAWA {0:N2} {1}    EAWU {2:N2} {1}" & vbCrLf, Choose(i, MawaArea.resultsGallonsOrLiters, MawaArea.resultsCubicFeetOrMeters,
                MawaArea.results100CubicFeetOrMeters, MawaArea.resultsAcreFeetOrHectareMm), getIcResultsLabel(i), Choose(i, EawuSite.resultsGallonsOrLiters,
                EawuSite.resultsCubicFeetOrMeters, EawuSite.results100CubicFeetOrMeters, EawuSite.resultsAcreFeetOrHectareMm))
        Next
        lblResults.Text = r & String.Format("APD {0:N2} {1}", convIcFlowFromGPM(ApdArea.result, izFlowType), getIcFlowLabel(izFlowType, False))
    End Sub

    ''' <summary>MAWA, EAWU (one hydrozone) and APD of the project's irrigated area, from the values typed in.</summary>
    Private Sub calculateWaterBudget()
        ' Val reads the leading number with a period as decimal point and gives 0 when there is
        ' none, e.g. "12.5 ft" gives 12.5 and "abc" gives 0. The area is typed in display units
        ' and converted to square feet.
        Dim area As Double = convTotalAreaToSquareFeet(Val(txtArea.Text), IcTotalIrrigatedAreaType.SquareFeetOrMeters)
        Dim hz As IcEawuHydrozone
        ' One hydrozone is created when there are none, and the one at index 1 takes every input.
        If EawuSite.hydrozones.Count = 0 Then EawuSite.hydrozones.Add(New IcEawuHydrozone)
        hz = EawuSite.hydrozones(1)
        MawaArea.etoData = EtoData.Clone : EawuSite.etoData = EtoData.Clone : ApdArea.etoData = EtoData.Clone
        ' The same area, plant factor and efficiency go to MAWA, the hydrozone and APD, so all
        ' three results describe one area.
        MawaArea.totalIrrigatedArea = area : hz.totalIrrigatedArea = area : ApdArea.totalIrrigatedArea = area
        MawaArea.plantFactorCoefficient = Val(txtPlantFactor.Text) : hz.plantFactorCoefficient = MawaArea.plantFactorCoefficient : ApdArea.plantFactorCoefficient = MawaArea.plantFactorCoefficient
        MawaArea.systemEfficiency = Val(txtEfficiency.Text) : hz.systemEfficiency = MawaArea.systemEfficiency : ApdArea.systemEfficiency = MawaArea.systemEfficiency
        EawuSite.averageAnnualRainfall = convIcUnitsToInMm(Val(txtRainfall.Text))
        ApdArea.hoursPerDay = Val(txtHours.Text) : ApdArea.daysPerWeek = Val(txtDays.Text)
        ' setUnits recomputes the results and writes rounded values back into the boxes, replacing
        ' the text as typed.
        setUnits()
    End Sub

    Private Sub refreshProject()
        Text = "Irricalc - " & If(ProjectName = "", "New Project", ProjectName)
        For Each c As Control In tblInfo.Controls
            For Each b As Binding In c.DataBindings
                ' ReadValue copies each bound property into its box, which is needed after a load
                ' or when the host sets values directly.
                b.ReadValue()
            Next
        Next
        setUnits()
        lstControllers.Items.Clear()
        For Each c As IcController In Controllers
            lstControllers.Items.Add(c.manufacturerName & " " & c.name)
        Next
        showStations()
    End Sub

    Private Function selectedController() As IcController
        ' ListBox counts from 0 and the Collection from 1, hence the + 1.
        If lstControllers.SelectedIndex >= 0 Then Return Controllers(lstControllers.SelectedIndex + 1)
        Return Nothing
    End Function

    Private Function selectedStation() As IcStation
        ' The station list only ever holds the selected controller's stations, so a selected
        ' station implies a selected controller.
        If lstStations.SelectedIndex >= 0 Then Return selectedController().stations(lstStations.SelectedIndex + 1)
        Return Nothing
    End Function

    Private Sub showStations()
        ' The old index is restored only while it still fits. For example, with stations 0 to 2
        ' and station 2 selected, removing it leaves two items and nothing selected.
        Dim sel As Integer = lstStations.SelectedIndex
        lstStations.Items.Clear()
        If selectedController() IsNot Nothing Then
            For Each s As IcStation In selectedController().stations
                lstStations.Items.Add(s.name & " (" & s.programAssignment & ")")
            Next
        End If
        If sel < lstStations.Items.Count Then lstStations.SelectedIndex = sel
        pgStation.SelectedObject = selectedStation()
    End Sub

    Private Sub etoClick(sender As Object, e As EventArgs)
        Using dlg As New IcEtoDatabase
            dlg.LoadLocations()
            ' The dialog works on a clone. EtoData changes only on OK with a location chosen, and
            ' each controller then gets its own clone of the new data.
            dlg.SelectedEto = EtoData.Clone
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso dlg.SelectedEto IsNot Nothing AndAlso dlg.SelectedEto.Location <> "" Then
                EtoData = dlg.SelectedEto.Clone
                For Each c As IcController In Controllers
                    c.etoData = EtoData.Clone
                Next
                setUnits()
            End If
        End Using
    End Sub

    Private Sub plantFactorClick(sender As Object, e As EventArgs)
        Using dlg As New IcPlantFactor
            dlg.PlantFactor = Val(txtPlantFactor.Text)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' Shows the user-defined factor or the LCF, whichever CalculationType names; the
                ' models take the factor only when Calculate is pressed.
                txtPlantFactor.Text = If(dlg.CalculationType = IcPlantFactorCalculationType.UserDefined, dlg.PlantFactor, dlg.LCF)
            End If
        End Using
    End Sub

    ''' <summary>The rate worked out in the dialog goes to the selected station.</summary>
    Private Sub precipitationClick(sender As Object, e As EventArgs)
        Using dlg As New IcPrecipitationRate
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso selectedStation() IsNot Nothing Then
                ' The dialog's rate is in display units and goes through the same conversion as
                ' typed rainfall before it is stored; Refresh redraws the grid.
                selectedStation().precipitationRate = convIcUnitsToInMm(Val(dlg.txtPR.Text))
                pgStation.Refresh()
            End If
        End Using
    End Sub

    Private Sub optionsClick(sender As Object, e As EventArgs)
        Using dlg As New IcOptions
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub addControllerClick(sender As Object, e As EventArgs)
        Using dlg As New IcControllerDatabase
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' The new controller takes the project's ETo data; after the refresh it is the
                ' last list item, at index Count - 1.
                dlg.currItem.etoData = EtoData.Clone
                Controllers.Add(dlg.currItem)
                refreshProject()
                lstControllers.SelectedIndex = Controllers.Count - 1
            End If
        End Using
    End Sub

    Private Sub removeControllerClick(sender As Object, e As EventArgs)
        ' Removes the controller at its one-based position, then rebuilds both lists, which clears
        ' the selection.
        If selectedController() IsNot Nothing Then Controllers.Remove(lstControllers.SelectedIndex + 1) : refreshProject()
    End Sub

    ''' <summary>A new station starts on the controller's first program.</summary>
    Private Sub addStationClick(sender As Object, e As EventArgs)
        Dim c As IcController = selectedController()
        If c Is Nothing Then Exit Sub
        ' The key is a new GUID as 32 hex digits without hyphens. The name counts on from the
        ' existing stations, e.g. "Station 3" when two already exist.
        Dim s As New IcStation With {.key = Guid.NewGuid.ToString("N"), .name = "Station " & (c.stations.Count + 1)}
        If c.programs.Count > 0 Then s.programAssignment = c.programs(1).programId
        c.stations.Add(s)
        showStations()
        lstStations.SelectedIndex = c.stations.Count - 1
    End Sub

    Private Sub removeStationClick(sender As Object, e As EventArgs)
        If selectedStation() IsNot Nothing Then selectedController().stations.Remove(lstStations.SelectedIndex + 1) : showStations()
    End Sub

    Private Sub programsClick(sender As Object, e As EventArgs)
        Dim s As IcStation = selectedStation()
        If s Is Nothing Then Exit Sub
        Using dlg As New IcProgramAssignment
            ' The dialog gets the controller's programs and the current assignment; OK stores the
            ' chosen program and refreshes the list text.
            dlg.setPrograms(selectedController().programs, s.programAssignment)
            If dlg.ShowDialog(Me) = DialogResult.OK Then s.programAssignment = dlg.programAssignment : showStations()
        End Using
    End Sub

    Private Sub reportClick(sender As Object, e As EventArgs)
        Try ' the report pages are WPF drawings, which not every runtime has (Mono has none)
            Dim report As New IcReport
            report.Show()
            ' The window is shown before the scheduling is worked out from this project; a failure
            ' in either step ends in the message below.
            report.calculateScheduling(Me)
        Catch ex As Exception
            MsgBox("The report could not be made: " & ex.Message)
        End Try
    End Sub

    Private Sub openClick(sender As Object, e As EventArgs)
        Using dlg As New OpenFileDialog With {.Filter = "Irricalc project (*.ic4)|*.ic4"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then LoadProject(dlg.FileName)
        End Using
    End Sub

    Private Sub saveClick(sender As Object, e As EventArgs)
        If ProjectFileName = "" Then saveAsClick(sender, e) Else SaveProject(ProjectFileName)
    End Sub

    Private Sub saveAsClick(sender As Object, e As EventArgs)
        Using dlg As New SaveFileDialog With {.Filter = "Irricalc project (*.ic4)|*.ic4", .FileName = ProjectName}
            If dlg.ShowDialog(Me) = DialogResult.OK Then SaveProject(dlg.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the project as plain text: one "name=value" line per value, objects member by member
    ''' (e.g. "Controllers(1).stations(2).MPF(0)=0.6"); a collection item's own line names its class.
    ''' </summary>
    Public Sub SaveProject(fileName As String)
        ' Each entry in savedNames is read as a public property of IcProject by name, so every
        ' entry must stay one; StreamWriter replaces any file already there.
        Using w As New IO.StreamWriter(fileName)
            For Each n In savedNames
                writeValue(w, n, GetType(IcProject).GetProperty(n).GetValue(Me, Nothing))
            Next
        End Using
        ' The file name is kept only after writing succeeds.
        ProjectFileName = fileName
        refreshProject()
    End Sub

    Public Sub LoadProject(fileName As String)
        ' New budget objects and an empty Controllers collection mean that members absent from the
        ' file keep a new object's values, not the previous project's.
        EtoData = New IcEtoData : MawaArea = New IcMawaArea : EawuSite = New IcEawuSite
        ApdArea = New IcApdArea : Controllers = New Collection
        For Each line In IO.File.ReadAllLines(fileName)
            Dim eq As Integer = line.IndexOf("="c)
            ' Lines with no "=" or starting with one are skipped. Only the name is split on '.'.
            ' For example, "Controllers(1).stations(2).MPF(0)=0.6" gives three parts and the value
            ' "0.6", so a value may itself contain '.' or '='.
            If eq > 0 Then readValue(Me, line.Substring(0, eq).Split("."c), 0, line.Substring(eq + 1))
        Next
        ProjectFileName = fileName
        refreshProject()
    End Sub

    Private Shared Sub writeValue(w As IO.TextWriter, name As String, v As Object)
        ' Nothing writes no line, so on load that member keeps the value a new object starts with.
        If v Is Nothing Then Exit Sub
        If TypeOf v Is Double Then
            ' The R format with the invariant culture writes enough digits to read the same Double
            ' back, with a period in any culture.
            w.WriteLine(name & "=" & CDbl(v).ToString("R", CultureInfo.InvariantCulture))
        ElseIf TypeOf v Is String OrElse v.GetType.IsPrimitive OrElse v.GetType.IsEnum Then
            ' Enums are written by name, which Enum.Parse in readValue reads back.
            w.WriteLine(name & "=" & Convert.ToString(v, CultureInfo.InvariantCulture))
        ElseIf TypeOf v Is Array Then
            ' Option Strict Off lets Length and the index be late-bound on whatever array arrives;
            ' elements are numbered from 0.
            For i = 0 To v.Length - 1
                writeValue(w, name & "(" & i & ")", v(i))
            Next
        ElseIf TypeOf v Is Collection Then
            For i = 1 To v.Count
                ' The class line, e.g. "Controllers(1)=IcController", comes before the item's
                ' members, because loading creates the item from this line before any member line
                ' refers to it.
                w.WriteLine(name & "(" & i & ")=" & v(i).GetType.Name)
                writeValue(w, name & "(" & i & ")", v(i))
            Next
        Else
            ' GetMembers also lists methods, events and other members; isSaved keeps only the
            ' fields and properties that can be set back.
            For Each m In v.GetType.GetMembers().Where(AddressOf isSaved)
                writeValue(w, name & "." & m.Name, If(TypeOf m Is FieldInfo, CType(m, FieldInfo).GetValue(v), CType(m, PropertyInfo).GetValue(v, Nothing)))
            Next
        End If
    End Sub

    ' Public fields and writable, non-indexed properties are saved.
    Private Shared Function isSaved(m As MemberInfo) As Boolean
        If TypeOf m Is FieldInfo Then Return Not CType(m, FieldInfo).IsStatic
        ' Read-only and indexed properties are left out, since readValue could not set them back.
        Return TypeOf m Is PropertyInfo AndAlso CType(m, PropertyInfo).CanWrite AndAlso CType(m, PropertyInfo).GetIndexParameters.Length = 0
    End Function

    ' Follows a saved name such as "Controllers(1).stations(2).MPF(0)" from o, part k onwards, and sets the value.
    Private Shared Sub readValue(o As Object, path() As String, k As Integer, value As String)
        ' Group 1 is the member name and group 2 the optional index, e.g. "MPF(0)" gives MPF and
        ' 0. A part that fails the pattern gives an empty name, finds no member and changes
        ' nothing.
        Dim part As Match = Regex.Match(path(k), "^(\w+)(?:\((\d+)\))?$")
        Dim m As MemberInfo = o.GetType.GetMember(part.Groups(1).Value).FirstOrDefault(AddressOf isSaved)
        ' Names with no saved member on the object are skipped without error.
        If m Is Nothing Then Exit Sub
        Dim t As Type = If(TypeOf m Is FieldInfo, CType(m, FieldInfo).FieldType, CType(m, PropertyInfo).PropertyType)
        ' The member's current value is what the next part descends into, or where a collection
        ' item or array element goes.
        Dim cur As Object = If(TypeOf m Is FieldInfo, CType(m, FieldInfo).GetValue(o), CType(m, PropertyInfo).GetValue(o, Nothing))
        Dim last As Boolean = (k = path.Length - 1)
        If Not part.Groups(2).Success Then
            If Not last Then
                readValue(cur, path, k + 1, value)
            Else
                ' Enums are parsed by name and other types converted with the invariant culture,
                ' matching what writeValue wrote.
                Dim v As Object = If(t.IsEnum, [Enum].Parse(t, value), Convert.ChangeType(value, t, CultureInfo.InvariantCulture))
                If TypeOf m Is FieldInfo Then CType(m, FieldInfo).SetValue(o, v) Else CType(m, PropertyInfo).SetValue(o, v, Nothing)
            End If
        ElseIf TypeOf cur Is Collection Then
            ' A collection part that ends the name carries a class name, and a new instance of
            ' that Irricalc_4 class is appended. The saved index is not used, so items come back
            ' in file order. An unknown class throws.
            If last Then cur.Add(Activator.CreateInstance(GetType(IcProject).Assembly.GetType("Irricalc_4." & value, True))) _
            Else readValue(cur(CInt(part.Groups(2).Value)), path, k + 1, value)
        Else
            ' Any other indexed part is an array element, converted to the element type and stored
            ' in place at its 0-based index, so the array the object holds must be long enough.
            cur(CInt(part.Groups(2).Value)) = Convert.ChangeType(value, t.GetElementType, CultureInfo.InvariantCulture)
        End If
    End Sub
End Class
