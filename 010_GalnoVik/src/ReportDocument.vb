' Produces estimate, material takeoff and plant care reports from lists of items or plants, as
' XPS, PDF, Excel or CSV files, then opens the file or copies it where the user chooses.
' CalculateReport is the entry point: it publishes ReportSettings as the shared Settings, sorts
' the items and sizes their columns, and calls one builder per format. The XPS builder runs on a
' separate STA thread while the caller polls the ReportCompleted and ReportFailed flags. It lays
' out pages in inches through a cursor (currPoint) on the last ReportPage, and starts a new page
' when the cursor nears the bottom. PDF output reuses that XPS pass, converts a copy of the file
' and stamps the logo and plant pictures onto the PDF pages. The Excel builder writes the item
' rows from row 16 before filling the heading rows above them, and the running item sums collected
' while items are drawn feed the estimate totals in XPS and Excel output.
Imports System.IO
Imports System.Threading
Imports System.Windows
Imports System.Windows.Media

Imports System.IO.Packaging
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization

Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media.Imaging


Imports PdfSharp.Xps
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Imports DTG.Spreadsheet

Imports System.Printing
Imports System.Windows.Xps


''' <summary>
''' Builders share per-run state through the fields below. Pages, holdCells and plantCareImages are
''' only ever added to in this code, and columnLastX only ever grows, while the two running item
''' sums are zeroed at the start of each item section.
''' </summary>
Public Class ReportDocument

    ''' <summary>
    ''' Folder used when a builder has to generate a file name because FileName is empty. The PDF
    ''' path always places its XPS copy and the converted PDF here.
    ''' </summary>
    Public BasePath As String
    ''' <summary>
    ''' Read only by the save dialog in CalculateReport, which takes this file's folder as the
    ''' initial directory and its name without extension as the suggested name.
    ''' </summary>
    Public DrawingFileName As String
    ''' <summary>
    ''' Output path. Each builder fills it with a generated name under BasePath when it is empty.
    ''' The PDF path replaces it with the converted PDF's path at the end, so CalculateReport opens
    ''' or copies whatever it holds last.
    ''' </summary>
    Public FileName As String

    ''' <summary>
    ''' Estimate and takeoff items. sortItems reorders this collection in place by Description
    ''' before any builder reads it, so rows within a type come out in that order.
    ''' </summary>
    Public Items As New ObjectModel.Collection(Of ReportItem)
    ''' <summary>
    ''' Plants for the plant care report. reorderPlants sorts them before building, and every plant
    ''' care builder walks them in that order.
    ''' </summary>
    Public PlantCareItems As New ObjectModel.Collection(Of ReportPlant)

    ''' <summary>
    ''' Handshake flags between the calling thread and the worker threads. Workers set
    ''' ReportCompleted when they finish and ReportFailed when they fail, and each polling loop sets
    ''' both on timeout. CalculateReport checks only ReportFailed once the builder returns.
    ''' </summary>
    Friend ReportCompleted As Boolean
    Friend ReportFailed As Boolean

    ''' <summary>
    ''' CalculateReport assigns this to the shared Settings. Builders and helpers read Settings
    ''' rather than this field, so a builder called without CalculateReport first uses whatever
    ''' Settings held before.
    ''' </summary>
    Public ReportSettings As New ReportSettings
    Public CompanyInformation As New ReportCompanyInformation
    Public ProjectInformation As New ReportProjectInformation

    ''' <summary>
    ''' Stripe toggle. Each drawn item flips it and takes the highlight or normal background from
    ''' it. The XPS group builder resets it at each group. The Excel path does not reset it, so
    ''' there the pattern carries on across groups.
    ''' </summary>
    Private highlight As Boolean

    ''' <summary>
    ''' Created from the XpsDocument in buildXPSReport and used once to write the whole
    ''' FixedDocument.
    ''' </summary>
    Private WithEvents xpsWriter As XpsDocumentWriter

    ''' <summary>
    ''' One-based VB Collection of ReportPage objects. The last entry is the page being drawn,
    ''' exposed as CurrPage. NewPage appends to it and ClearPages empties it.
    ''' </summary>
    Friend Pages As New Collection
    ''' <summary>
    ''' Scale of 96 followed by a zero translation, both added in the constructor. Layout
    ''' coordinates everywhere else in the class are in inches.
    ''' </summary>
    Friend PageTransform As New System.Windows.Media.TransformGroup

    ''' <summary>
    ''' Holds whichever worker runs at the moment: the XPS builder, or, later in the PDF path, the
    ''' copy worker.
    ''' </summary>
    Private rThread As Thread

    ''' <summary>
    ''' Running sums of TotalWithLabor and TotalWithoutLabor over every item that drawXpsItem or
    ''' drawExcelItem draws. The totals blocks take material cost from the second sum and item labor
    ''' from the difference between the two. Both are zeroed before the groups are built.
    ''' </summary>
    Private itemSubTotalWithLabor As Double
    Private itemSubTotalWithoutLabor As Double
    ''' <summary>
    ''' Largest right edge reached by any column header or item row in the XPS layout. The totals
    ''' block right-aligns its labels and figures against it and draws its bars up to it.
    ''' </summary>
    Private columnLastX As Double


    ''' <summary>
    ''' Workbook and its single worksheet, created by buildExcelReport and used by every Excel
    ''' helper.
    ''' </summary>
    Private wBook As ExcelWorkbook
    Private sheet As ExcelWorksheet
    ''' <summary>
    ''' Backing field of CurrRow, the Excel write cursor. nextRow moves it down one row, and the
    ''' header builders also assign rows to it directly.
    ''' </summary>
    Private pcurrRow As ExcelRow
    ''' <summary>
    ''' Index of the row just after the latest item row, set by drawExcelItem. buildExcelTotals
    ''' restarts from here because writing the header blocks moves the cursor back to the top of the
    ''' sheet.
    ''' </summary>
    Private lastItemRowIndex As Integer
    ''' <summary>
    ''' Rightmost column used for the right-hand header blocks and for the totals figures.
    ''' buildExcelReport chooses it from the field count.
    ''' </summary>
    Private lastColumnIndex As Integer
    ''' <summary>
    ''' Item-type heading cells recorded while groups are built. Their text is written only after
    ''' the columns have been sized.
    ''' </summary>
    Private holdCells As New Collection

    ''' <summary>
    ''' CSV writer. buildCsvReport opens it, and the CSV helpers write their lines through it before
    ''' buildCsvReport closes it.
    ''' </summary>
    Private tw As TextWriter



    ''' <summary>
    ''' Destination of the copy that the PDF path converts. Its .pdf twin in the same folder becomes
    ''' the final output.
    ''' </summary>
    Private xpsFileName As String

    ''' <summary>
    ''' Logo rectangle in inches, set while the first XPS page is laid out. It is kept so that
    ''' buildPDFReport can draw the logo at the same place on page one.
    ''' </summary>
    Private clRect As Rect


    ''' <summary>
    ''' Pictures that the XPS pass left out because the output is not XPS. Each entry has its
    ''' rectangle in inches and a one-based page number, and buildPDFReport draws them onto the PDF
    ''' later.
    ''' </summary>
    Private plantCareImages As New ObjectModel.Collection(Of ReportImage)


#Region "Properties"


    ''' <summary>
    ''' Printable rectangle in inches, rebuilt on each read. Its origin is at the left and top
    ''' margins, and its size is the paper less both margins, with paper width and height swapped
    ''' for landscape. For 8.5 by 11 paper with 0.5 margins all round, portrait gives 7.5 wide by 10
    ''' high, and landscape gives 10 wide by 7.5 high.
    ''' </summary>
    Friend ReadOnly Property PageBounds As Rect
        Get
            Dim pb As New Rect
            pb.X = LeftMargin
            pb.Y = TopMargin
            If Me.ReportSettings.PaperOrientation = ReportPaperOrientation.Portrait Then
                pb.Width = Me.ReportSettings.PaperSize.Width - LeftMargin - RightMargin
                pb.Height = Me.ReportSettings.PaperSize.Height - TopMargin - BottomMargin
            Else
                pb.Width = Me.ReportSettings.PaperSize.Height - LeftMargin - RightMargin
                pb.Height = Me.ReportSettings.PaperSize.Width - TopMargin - BottomMargin
            End If
            Return pb
        End Get
    End Property

    ''' <summary>
    ''' In the one-based collection Item(Count) is the last page added. Before the first NewPage
    ''' there is none, and this returns Nothing.
    ''' </summary>
    Friend ReadOnly Property CurrPage As ReportPage
        Get
            If Pages.Count > 0 Then
                Return Pages.Item(Pages.Count)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Excel write cursor. Every Excel helper reads the row to fill through this property and
    ''' advances it by assigning a new row.
    ''' </summary>
    Friend Property CurrRow As ExcelRow
        Get
            Return pcurrRow
        End Get
        Set(ByVal value As ExcelRow)
            pcurrRow = value
        End Set
    End Property

#End Region

#Region "New"

    ''' <summary>
    ''' Sets up the page transform so that coordinates in inches become pixels at 96 per inch, with
    ''' no offset.
    ''' </summary>
    Public Sub New()

        Dim tScale As New System.Windows.Media.ScaleTransform(96, 96)  ' Convert inches to pixels
        Dim tTrans As New System.Windows.Media.TranslateTransform(0, 0)
        PageTransform.Children.Add(tScale)
        PageTransform.Children.Add(tTrans)

    End Sub

#End Region

#Region "CalculateReport"

    ''' <summary>
    ''' Builds the report file synchronously, then opens it or offers to copy it. An empty item list
    ''' stops with a message before any file is written, and a failed build with a message before
    ''' the file is opened or copied.
    ''' </summary>
    Public Sub CalculateReport()

        ' Every builder and helper reads the shared Settings, so this assignment has to come
        ' before any of them runs.
        Settings = Me.ReportSettings

        ' Estimate and takeoff reports need Items, and plant care reports need PlantCareItems. An
        ' empty list ends the run here, before any sorting or column setup.
        If (Settings.ReportType = ReportType.Estimate Or Settings.ReportType = ReportType.Takeoff) And Items.Count = 0 Then
            MsgBox("No items were added to the report for calculation.")
            Exit Sub
        ElseIf Settings.ReportType = ReportType.PlantCare And PlantCareItems.Count = 0 Then
            MsgBox("No plants were added to the report for calculation.")
            Exit Sub
        End If

        ' Item reports sort by description and size their columns, while plant care reorders its
        ' plants instead. setFieldMaxWidths comes after the field setup because it measures only
        ' the fields that are in the list by then.
        If Settings.ReportType = ReportType.Estimate Or Settings.ReportType = ReportType.Takeoff Then
            sortItems()
            Select Case Settings.ReportType
                ' A takeoff always replaces any existing fields with Quantity and Description,
                ' adding PartNumber when ShowPartNumberInMaterialList is set.
                Case ReportType.Takeoff
                    Settings.Fields.Clear()
                    Settings.Fields.Add(New ReportField(ReportFieldType.Quantity))
                    Settings.Fields.Add(New ReportField(ReportFieldType.Description))
                    If Settings.ShowPartNumberInMaterialList Then Settings.Fields.Add(New ReportField(ReportFieldType.PartNumber))
                ' An estimate keeps the caller's field list. It gets the six default columns only
                ' when the list is empty.
                Case ReportType.Estimate
                    If Settings.Fields.Count = 0 Then
                        Settings.Fields.Add(New ReportField(ReportFieldType.Quantity))
                        Settings.Fields.Add(New ReportField(ReportFieldType.Description))
                        Settings.Fields.Add(New ReportField(ReportFieldType.PartNumber))
                        Settings.Fields.Add(New ReportField(ReportFieldType.ListPrice))
                        Settings.Fields.Add(New ReportField(ReportFieldType.SubTotal))
                        Settings.Fields.Add(New ReportField(ReportFieldType.Total))
                    End If
            End Select
            setFieldMaxWidths()
        Else
            reorderPlants()
        End If

        ' Each builder leaves its result at FileName. The XPS builder runs on its own thread and
        ' this call waits for it, and the PDF builder runs that same XPS pass before converting.
        Select Case Settings.ReportFormat
            Case ReportFormat.XPS
                startXpsThread()
            Case ReportFormat.Excel
                buildExcelReport()
            Case ReportFormat.CSV
                buildCsvReport()
            Case ReportFormat.PDF
                buildPDFReport()
        End Select

        ' Only the XPS and PDF paths set ReportFailed, so this check stops a failed build of those
        ' formats before the output step.
        If ReportFailed Then
            MsgBox("Error creating report file.")
            Exit Sub
        End If

        Select Case Settings.ReportOutput
            Case ReportOutput.View
                ' View hands FileName to the shell, which opens it with the program registered for
                ' its extension. A failure shows the exception's message.
                Try
                    System.Diagnostics.Process.Start(FileName)
                Catch ex As Exception
                    MsgBox("Error opening report file:  " & ex.Message)
                End Try

            Case ReportOutput.File
                ' File offers a save dialog in the drawing's folder, with the drawing's name and
                ' the report format's extension. The Substring calls need a backslash in
                ' DrawingFileName and a dot in its file part. For example, C:\Plans\Yard.dwg gives
                ' the folder C:\Plans and, for Excel output, the suggested name Yard.xlsx.
                Dim sfd As New SaveFileDialog
                Dim fName As String
                Dim fBase As String
                fBase = DrawingFileName.Substring(0, DrawingFileName.LastIndexOf("\"))
                fName = DrawingFileName.Substring(DrawingFileName.LastIndexOf("\") + 1)
                fName = fName.Substring(0, fName.LastIndexOf("."))
                sfd.InitialDirectory = fBase
                Select Case Settings.ReportFormat
                    Case ReportFormat.XPS
                        sfd.Filter = "Microsoft XPS Document (*.xps)|*.xps"
                        sfd.FileName = fName & ".xps"
                    Case ReportFormat.Excel
                        sfd.Filter = "Microsoft Excel Workbook (*.xlsx)|*.xlsx"
                        sfd.FileName = fName & ".xlsx"
                    Case ReportFormat.CSV
                        sfd.Filter = "Comma Seperated Values (CSV) (*.txt)|*.txt"
                        sfd.FileName = fName & ".txt"
                    Case ReportFormat.PDF
                        sfd.Filter = "Adobe PDF (*.pdf)|*.pdf"
                        sfd.FileName = fName & ".pdf"
                End Select
                ' Cancelling leaves the report file where the builder wrote it. A failed copy
                ' shows no message.
                If sfd.ShowDialog = Forms.DialogResult.OK Then
                    Try
                        ' The dialog has already asked before replacing an existing file, so the
                        ' copy overwrites it.
                        System.IO.File.Copy(FileName, sfd.FileName, True)
                    Catch ex As Exception
                    End Try
                End If
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds Items in ascending Description order. The array copy is needed because the LINQ
    ''' query runs lazily during the For Each: a query over Items itself would read the collection
    ''' after it was cleared. Items with equal descriptions keep their earlier relative order.
    ''' </summary>
    Private Sub sortItems()

        Dim items2() As ReportItem = Items.ToArray

        Dim orderedList = From sItem In items2 Order By sItem.Description

        Items.Clear()

        For Each itm As ReportItem In orderedList
            Items.Add(itm)
        Next

    End Sub

    ''' <summary>
    ''' Widens each field's MaxWidth to fit its header, measured bold at the column font size, and
    ''' the text of every item, measured at the item font size. Widths only ever grow from their
    ''' current value. drawXpsItem and the XPS column headers use MaxWidth plus padding on both
    ''' sides as the cell width.
    ''' </summary>
    Private Sub setFieldMaxWidths()

        Dim s As String


        ' Each case follows the same pattern: it measures the header first, then the value of
        ' every item as the item rows present it. A Quantity that throws is measured as Error,
        ' which is also what drawXpsItem shows.
        For Each rf As ReportField In Settings.Fields
            Select Case rf.Type
                Case ReportFieldType.Quantity
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        Try
                            s = i.QuantityDescription
                        Catch ex As Exception
                            s = "Error"
                        End Try
                        ts = GetTextSize(s, Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                Case ReportFieldType.Description
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(i.Description, Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                Case ReportFieldType.PartNumber
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(i.PartNumber, Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                ' Money fields are measured on their convToMoney text rather than on the raw
                ' number.
                Case ReportFieldType.ListPrice
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(convToMoney(i.ListPrice), Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                Case ReportFieldType.DiscountRate
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(convToMoney(i.DiscountRate), Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                Case ReportFieldType.LaborRate
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(convToMoney(i.LaborRate), Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                Case ReportFieldType.WholeSaleCost
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(convToMoney(i.WholesaleCost), Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                Case ReportFieldType.SubTotal
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(convToMoney(i.SubTotalWithLabor), Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

                Case ReportFieldType.Total
                    Dim ts As Size = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName, True)
                    If ts.Width > rf.MaxWidth Then rf.MaxWidth = ts.Width
                    For Each i As ReportItem In Items
                        ts = GetTextSize(convToMoney(i.TotalWithLabor), Settings.ItemFontSize, Settings.ReportFontName)
                        If ts.Width > rf.MaxWidth Then
                            rf.MaxWidth = ts.Width
                        End If
                    Next

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Draws text word by word from point, wrapping at PageBounds.Right and starting new pages at
    ''' PageBounds.Bottom. It moves CurrPage.currPoint and leaves it one line below the last
    ''' paragraph. The text is split into paragraphs, each trimmed and started at point.X. Unlike
    ''' CheckForPageWrap, the bottom tests here do not keep FooterHeight clear.
    ''' </summary>
    Public Sub DrawAutoWrapText(ByVal point As Point, ByVal text As String, ByVal size As Double, ByVal alignment As ReportHorizontalTextAlignment, ByVal color As Color, Optional ByVal font As String = "Arial", Optional ByVal bold As Boolean = False, Optional ByVal italic As Boolean = False, Optional ByVal underline As Boolean = False)


        Dim paragraphs As New Collection
        Dim s As String
        Dim words() As String
        Dim t2 As String
        For Each t2 In text.Split(vbCrLf)
            paragraphs.Add(t2.Replace(vbCrLf, ""))
        Next

        Dim ts As Size
        Dim spaceWidth As Double
        ' The width of a space separates the words. The height of A serves as the line height for
        ' paragraph steps and for the bottom check before each paragraph.
        ts = GetTextSize(" ", size, font, bold)
        spaceWidth = ts.Width
        ts = GetTextSize("A", size, font, bold)
        Dim lineHeight As Double = ts.Height

        Dim j As Integer
        For Each s In paragraphs
            Me.CurrPage.currPoint.X = point.X

            ' A paragraph that would not fit one line below the cursor starts on a new page.
            If Me.CurrPage.currPoint.Y + lineHeight > PageBounds.Bottom Then
                NewPage()
                Me.CurrPage.currPoint.X = point.X
            End If

            s = s.Replace(vbCrLf, "").Trim
            words = s.Split(" ")
            For j = 0 To words.Length - 1

                Dim word As String = words(j).Trim

                ' Empty pieces come from runs of spaces, and each one still advances the cursor by
                ' one space width.
                If word <> "" Then

                    Dim wordSize As Size
                    wordSize = GetTextSize(word, size, font, bold)

                    ' Wraps before drawing when the word plus a trailing space would pass the
                    ' right edge. With Right at 8.0, the cursor at 7.2, a word 0.7 wide and a
                    ' space 0.05 wide, 7.95 fits, so the word is drawn and the cursor moves to
                    ' 7.95. A following word 0.3 wide gives 8.3, which wraps to a new line.
                    If Me.CurrPage.currPoint.X + wordSize.Width + spaceWidth > PageBounds.Right Then
                        Me.CurrPage.currPoint.X = point.X
                        Me.CurrPage.currPoint.Y += wordSize.Height
                        If Me.CurrPage.currPoint.Y >= PageBounds.Bottom Then
                            NewPage()
                            Me.CurrPage.currPoint.X = point.X
                        End If
                    End If
                    DrawText(Me.CurrPage.dc, New Point(Me.CurrPage.currPoint.X, Me.CurrPage.currPoint.Y), word, size, alignment, color, font, bold)
                    Me.CurrPage.currPoint.X += wordSize.Width
                    If j < words.Length - 1 Then Me.CurrPage.currPoint.X += spaceWidth
                    ' This catches only a single word wider than the whole line from point.X. Such
                    ' a word is drawn past the edge, and the next word then starts a new line.
                    If Me.CurrPage.currPoint.X > PageBounds.Right And j < words.Length - 1 Then
                        Me.CurrPage.currPoint.X = point.X
                        Me.CurrPage.currPoint.Y += wordSize.Height
                        If Me.CurrPage.currPoint.Y >= PageBounds.Bottom Then
                            NewPage()
                            Me.CurrPage.currPoint.X = point.X
                        End If
                    End If
                Else
                    Me.CurrPage.currPoint.X += spaceWidth
                End If
            Next
            ' End of paragraph: the cursor moves one line down. After a page break X goes to the
            ' left bound, but the next paragraph resets it to point.X anyway.
            Me.CurrPage.currPoint.X = point.X
            Me.CurrPage.currPoint.Y += lineHeight
            If Me.CurrPage.currPoint.Y >= PageBounds.Bottom Then
                NewPage()
                Me.CurrPage.currPoint.X = PageBounds.Left
            End If
        Next

    End Sub

    ''' <summary>
    ''' Delegates to ReportPlant.reorderPlants using the name display setting. All the plant care
    ''' builders then read PlantCareItems in the resulting order.
    ''' </summary>
    Public Sub reorderPlants()
        ReportPlant.reorderPlants(PlantCareItems, Settings.LandscapeNameDisplay)
    End Sub

    ''' <summary>
    ''' Passes the current page to StopPage, appends a new ReportPage bound to this document and
    ''' starts it, so later drawing reaches the new page through CurrPage. On the first call there
    ''' is no page to stop.
    ''' </summary>
    Public Sub NewPage()

        If Pages.Count > 0 Then CurrPage.StopPage()

        Dim page As New ReportPage(Me)

        Pages.Add(page)

        CurrPage.StartPage()

    End Sub

    ''' <summary>
    ''' Closes the drawing context of the last page only. Earlier pages were already passed to
    ''' StopPage by NewPage.
    ''' </summary>
    Public Sub ClearPages()
        If CurrPage IsNot Nothing Then
            CurrPage.dc.Close()
        End If
        Pages.Clear()
    End Sub

#Region "startXpsThread"

    ''' <summary>
    ''' Runs buildXPSReport on an STA thread, which WPF document and drawing objects require, and
    ''' blocks the caller until ReportCompleted is set. It checks every 500 ms. On the 121st check,
    ''' about 60.5 seconds in, it marks the build failed and stops waiting, even though the worker
    ''' may still be running.
    ''' </summary>
    Private Sub startXpsThread()

        rThread = New Thread(AddressOf buildXPSReport)
        rThread.ApartmentState = ApartmentState.STA
        rThread.Start()

        Dim i As Integer

        Do While ReportCompleted = False
            i += 1
            Thread.Sleep(500)
            If i > 120 Then
                ReportFailed = True
                ReportCompleted = True
            End If
        Loop

    End Sub

#End Region

#Region "buildXPSReport"

    ''' <summary>
    ''' Worker body: lays out every page, collects their content into one FixedDocument and writes
    ''' that to FileName as an XPS package. The first NewPage has to come before anything is drawn,
    ''' and the last page has to go through StopPage before the pages' content is collected. Any
    ''' exception closes the package and reports failure through the flags.
    ''' </summary>
    Private Sub buildXPSReport()

        Dim fd As FixedDocument = New FixedDocument()

        ' With no FileName set, a generated name under BasePath is used. buildPDFReport relies on
        ' FileName being filled here, because it copies from that path afterwards.
        If FileName = "" Then
            FileName = BasePath & "\" & generateHandle() & ".xps"
        End If

        If FileName = "" Then
            Throw New Exception("FileName cannot be empty.")
        End If

        ' Any existing file is removed first. A failed delete is ignored, and the Package.Open
        ' call below then succeeds or fails on its own.
        Try
            System.IO.File.Delete(FileName)
        Catch ex As Exception
        End Try

        Dim sPackage As Package
        Try

            ' FileMode.Create makes a new package and replaces any file still at the path.
            sPackage = Package.Open(FileName, FileMode.Create)

            Dim xpsDoc As New XpsDocument(sPackage)

            xpsWriter = XpsDocument.CreateXpsDocumentWriter(xpsDoc)

            NewPage()

            ' The order of these calls sets the vertical layout: company block and logo first,
            ' then the title band, then the project information. Each one advances currPoint.Y for
            ' the next.
            If CompanyInformation.ShowCompanyInformation Then buildXPSCompanyInformation()
            buildXPSReportTitle()
            buildXPSReportProjectInformation()

            Select Case Me.ReportSettings.ReportType
                Case ReportType.Takeoff, ReportType.Estimate

                    ' Both sums restart from zero, because every drawn item adds to them.
                    itemSubTotalWithLabor = 0
                    itemSubTotalWithoutLabor = 0

                    ' Groups 1 to 5 are drawn in fixed order. Items whose GroupId is outside that
                    ' range are never drawn, so they also never reach the totals.
                    For i As Integer = 1 To 5

                        buildXPSReportGroup(i)

                    Next

                    ' The totals need the Total field among the columns. They must come after the
                    ' groups, because they read the sums that the drawn items built up.
                    If Settings.ReportType = ReportType.Estimate And Settings.HasTotalField Then
                        buildXPSTotals()
                    End If

                Case ReportType.PlantCare
                    buildXPSPlantCare()

            End Select


            CurrPage.StopPage()

            ' Pages join the document in creation order, each contributing its pContent.
            For Each rp As ReportPage In Pages
                fd.Pages.Add(rp.pContent)
            Next

            xpsWriter.Write(fd)


            ' If Close throws here, neither flag changes, and the waiting loop ends through its
            ' timeout instead.
            Try
                sPackage.Close()
                ReportFailed = False
                ReportCompleted = True
            Catch ex As Exception
            End Try

        Catch ex As Exception
            Try
                sPackage.Close()
            Catch ex2 As Exception
            End Try
            ReportFailed = True
            ReportCompleted = True
        End Try

    End Sub

#End Region

#Region "buildXPSCompanyInformation"

    ''' <summary>
    ''' Draws the company lines as one multi-line string, right-aligned to the page's right edge,
    ''' and the logo at the top left. It then moves the cursor below the taller of the two, plus
    ''' half an inch. The logo is 0.75 in tall, with its width scaled to the image's aspect, so a
    ''' 400 by 200 image comes out 1.5 in wide.
    ''' </summary>
    Private Sub buildXPSCompanyInformation()

        Dim s As String = ""

        If Not CompanyInformation.ShowCompanyInformation Then Exit Sub

        If CompanyInformation.CompanyName <> "" Then s &= CompanyInformation.CompanyName & vbCrLf
        If CompanyInformation.Address <> "" Then s &= CompanyInformation.Address & vbCrLf

        Dim ts As Size

        ' City, state and zip share one line when any of them is set. The comma and spaces stay
        ' even when a part is empty.
        If Not CompanyInformation.City = "" Or Not CompanyInformation.State = "" Or Not CompanyInformation.Zip = "" Then s &= CompanyInformation.City & ", " & CompanyInformation.State & "  " & CompanyInformation.Zip & vbCrLf
        If CompanyInformation.Phone <> "" Then s &= CompanyInformation.Phone & vbCrLf
        If CompanyInformation.Fax <> "" Then s &= CompanyInformation.Fax & vbCrLf
        If CompanyInformation.Email <> "" Then s &= CompanyInformation.Email & vbCrLf

        If s <> "" Then
            ts = GetTextSize(s, Settings.ItemFontSize, Settings.ReportFontName)
            ' The left x is PageBounds.Right less the measured width of the whole block, so its
            ' widest line ends at the right margin.
            CurrPage.DrawText(New Point(PageBounds.Right - ts.Width, CurrPage.currPoint.Y), s, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
        End If

        ' A logo that fails to load is skipped without a message. clRect keeps its position either
        ' way, and the PDF pass reads it later.
        If CompanyInformation.CompanyLogo <> "" Then

            clRect.X = PageBounds.X
            clRect.Y = PageBounds.Y

            Try
                Dim cl As New BitmapImage(New Uri(CompanyInformation.CompanyLogo))
                clRect.Height = 0.75
                clRect.Width = (clRect.Height / cl.Height) * cl.Width

                ' Only XPS output paints the logo here. For PDF, buildPDFReport draws it onto the
                ' converted first page at clRect.
                If Settings.ReportFormat = ReportFormat.XPS Then
                    Dim ib As New ImageBrush(cl)
                    ib.AlignmentX = AlignmentX.Left
                    ib.AlignmentY = AlignmentY.Top
                    ib.Stretch = Stretch.UniformToFill
                    ib.TileMode = TileMode.None
                    ib.Opacity = 0.9
                    Dim ipg As New PathGeometry
                    Dim irg As New RectangleGeometry(clRect)
                    ipg.AddGeometry(irg)
                    CurrPage.dc.DrawGeometry(ib, Nothing, irg)
                End If

            Catch ex As Exception
            End Try

        End If

        ' ts is still empty when no company lines were drawn, so the logo height alone sets the
        ' step. The 2#/4 that follows adds half an inch below.
        If ts.Height > clRect.Height Then
            CurrPage.currPoint.Y += ts.Height
        Else
            CurrPage.currPoint.Y += clRect.Height
        End If

        CurrPage.currPoint.Y += 2# / 4

    End Sub

#End Region

#Region "buildXPSReportTitle"

    ''' <summary>
    ''' Fills a full-width band, TitleFontSize times 1.25 tall, in the title background color, and
    ''' draws the report type's title in it, vertically centered at the left edge. The cursor moves
    ''' down by the text height plus Spacer, not by the band height.
    ''' </summary>
    Private Sub buildXPSReportTitle()

        Dim r As Rect
        r.X = PageBounds.X
        r.Y = CurrPage.currPoint.Y
        r.Width = PageBounds.Width
        r.Height = Settings.TitleFontSize * (1 + (1 / 4))
        CurrPage.DrawRectangle(r, Settings.TitleBackgroundColor, Settings.TitleBackgroundColor, BorderSize)

        Dim s As String
        Select Case Settings.ReportType
            Case ReportType.Takeoff
                s = Settings.FieldLabels.MaterialTakeoff
            Case ReportType.Estimate
                s = Settings.FieldLabels.EstimateProposal
            Case ReportType.PlantCare
                s = Settings.FieldLabels.PlantCareTitle
        End Select
        Dim ts As Size = GetTextSize(s, Settings.TitleFontSize, Settings.ReportFontName)
        With CurrPage
            .DrawText(New Point(r.X, r.Y + (r.Height / 2) - (ts.Height / 2)), s, Settings.TitleFontSize, ReportHorizontalTextAlignment.Left, Settings.TitleTextColor, Settings.ReportFontName)
            .currPoint.Y += ts.Height + Spacer
        End With

    End Sub

#End Region

#Region "buildXPSReportProjectInformation"

    ''' <summary>
    ''' Lays out two columns starting at the same height: site information at the left margin, and
    ''' contact information from the middle of the page. Each line is indented an eighth of an inch
    ''' under a bold label. A column whose fields are all empty is left out, label and all. The
    ''' cursor ends below the longer column, plus Spacer.
    ''' </summary>
    Private Sub buildXPSReportProjectInformation()

        Dim x1 As Double
        Dim y1 As Double
        Dim y2 As Double

        y1 = CurrPage.currPoint.Y

        Dim tabSize As Double = 1 / 8

        If Not ProjectInformation.SiteJobNumber = "" Or Not ProjectInformation.SiteName = "" Or Not ProjectInformation.SiteAddress = "" Or Not ProjectInformation.SiteCity = "" Or Not ProjectInformation.SiteState = "" Or Not ProjectInformation.SiteZip = "" Then

            x1 = PageBounds.X + (PageBounds.Width / 2)

            Dim ts As Size = GetTextSize(Settings.FieldLabels.ProjectSiteInformation, Settings.ItemFontSize, Settings.ReportFontName, True)

            CurrPage.DrawText(New Point(PageBounds.X, CurrPage.currPoint.Y), Settings.FieldLabels.ProjectSiteInformation, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName, True)
            CurrPage.currPoint.Y += ts.Height

            If ProjectInformation.SiteJobNumber <> "" Then
                ts = GetTextSize(ProjectInformation.SiteJobNumber, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(PageBounds.X + tabSize, CurrPage.currPoint.Y), ProjectInformation.SiteJobNumber, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

            If ProjectInformation.SiteName <> "" Then
                ts = GetTextSize(ProjectInformation.SiteName, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(PageBounds.X + tabSize, CurrPage.currPoint.Y), ProjectInformation.SiteName, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

            If ProjectInformation.SiteAddress <> "" Then
                ts = GetTextSize(ProjectInformation.SiteAddress, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(PageBounds.X + tabSize, CurrPage.currPoint.Y), ProjectInformation.SiteAddress, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

            If Not ProjectInformation.SiteCity = "" Or Not ProjectInformation.SiteState = "" Or Not ProjectInformation.SiteZip = "" Then
                ts = GetTextSize(ProjectInformation.SiteCity & ", " & ProjectInformation.SiteState & "  " & ProjectInformation.SiteZip, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(PageBounds.X + tabSize, CurrPage.currPoint.Y), ProjectInformation.SiteCity & ", " & ProjectInformation.SiteState & "  " & ProjectInformation.SiteZip, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

        Else

            x1 = PageBounds.X + (PageBounds.Width / 2)

        End If


        ' y2 remembers where the site column ended, and the contact column then starts again from
        ' y1.
        y2 = CurrPage.currPoint.Y
        CurrPage.currPoint.Y = y1

        If Not ProjectInformation.ProjectContactName = "" Or Not ProjectInformation.ProjectAddress = "" Or Not ProjectInformation.ProjectCity = "" Or Not ProjectInformation.ProjectState = "" Or Not ProjectInformation.ProjectZip = "" Or Not ProjectInformation.ProjectPhone = "" Or Not ProjectInformation.ProjectEmail = "" Then

            Dim ts As Size = GetTextSize(Settings.FieldLabels.ProjectContactInformation, Settings.ItemFontSize, Settings.ReportFontName, True)

            CurrPage.DrawText(New Point(x1, CurrPage.currPoint.Y), Settings.FieldLabels.ProjectContactInformation, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName, True)
            CurrPage.currPoint.Y += ts.Height

            If ProjectInformation.ProjectContactName <> "" Then
                ts = GetTextSize(ProjectInformation.ProjectContactName, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(x1 + tabSize, CurrPage.currPoint.Y), ProjectInformation.ProjectContactName, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

            If ProjectInformation.ProjectAddress <> "" Then
                ts = GetTextSize(ProjectInformation.ProjectAddress, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(x1 + tabSize, CurrPage.currPoint.Y), ProjectInformation.ProjectAddress, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

            If Not ProjectInformation.ProjectCity = "" Or Not ProjectInformation.ProjectState = "" Or Not ProjectInformation.ProjectZip = "" Then
                ts = GetTextSize(ProjectInformation.ProjectCity & ", " & ProjectInformation.ProjectState & "  " & ProjectInformation.ProjectZip, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(x1 + tabSize, CurrPage.currPoint.Y), ProjectInformation.ProjectCity & ", " & ProjectInformation.ProjectState & "  " & ProjectInformation.ProjectZip, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

            If ProjectInformation.ProjectPhone <> "" Then
                ts = GetTextSize(ProjectInformation.ProjectPhone, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(x1 + tabSize, CurrPage.currPoint.Y), ProjectInformation.ProjectPhone, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

            If ProjectInformation.ProjectEmail <> "" Then
                ts = GetTextSize(ProjectInformation.ProjectEmail, Settings.ItemFontSize, Settings.ReportFontName)
                CurrPage.DrawText(New Point(x1 + tabSize, CurrPage.currPoint.Y), ProjectInformation.ProjectEmail, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                CurrPage.currPoint.Y += ts.Height
            End If

        End If

        ' Keeps the lower of the two column ends, so whatever follows clears both columns.
        If CurrPage.currPoint.Y < y2 Then
            CurrPage.currPoint.Y = y2
        End If


        CurrPage.currPoint.Y += Spacer


    End Sub

#End Region

    ''' <summary>
    ''' Draws one group: a full-width band with the group's label, a row of column headers, then the
    ''' group's items by item type. Each type present gets a heading band taken from the first
    ''' matching item's ItemTypeName. Items of type 1 are further ordered by SType from 0 upward,
    ''' while other types keep the description order of Items. The loops never reach types or
    ''' subtypes below zero, and a group with no items draws nothing.
    ''' </summary>
    Private Sub buildXPSReportGroup(group As Integer)

        Dim MaxItemDescriptionWidth As Double
        Dim hasGroupItems As Boolean
        Dim maxItemType As Integer
        Dim maxSubtype As Integer
        Dim r As Rect
        Dim s As String

        ' Each group starts its stripes with the normal background.
        highlight = False

        For Each i As ReportItem In Items
            If i.GroupId = group Then
                hasGroupItems = True
                Dim ts2 As Size = GetTextSize(i.Description, Settings.ColumnFontSize, Settings.ReportFontName)
                If ts2.Width > MaxItemDescriptionWidth Then MaxItemDescriptionWidth = ts2.Width
            End If
        Next

        If hasGroupItems = False Then Exit Sub

        CurrPage.currPoint.X = PageBounds.Left
        ' The group starts on a new page unless about two inches are free below the cursor, so a
        ' band and its headers are not left alone at the bottom of a page.
        CheckForPageWrap(CurrPage.currPoint.Y + 2)

        r.X = PageBounds.X
        r.Y = CurrPage.currPoint.Y
        r.Width = PageBounds.Width
        r.Height = Settings.GroupFontSize * (1 + (1 / 4))
        CurrPage.DrawRectangle(r, Settings.GroupBackgroundColor, Settings.GroupBackgroundColor, BorderSize)

        Select Case group
            Case 1
                s = Settings.FieldLabels.Irrigation
            Case 2
                s = Settings.FieldLabels.Landscape
            Case 3
                s = Settings.FieldLabels.Lighting
            Case 4
                s = Settings.FieldLabels.Drainage
            Case 5
                s = Settings.FieldLabels.General
        End Select

        Dim ts As Size = GetTextSize(s, Settings.GroupFontSize, Settings.ReportFontName)
        CurrPage.DrawText(New Point(r.X + TitlePadding, r.Y + (r.Height / 2) - (ts.Height / 2)), s, Settings.GroupFontSize, ReportHorizontalTextAlignment.Left, Settings.GroupTextColor, Settings.ReportFontName)

        CurrPage.currPoint.Y += r.Height + SmallSpacer

        ' Headers start ItemIndent in from the left. Each cell is the field's MaxWidth plus
        ' padding on both sides, the same width drawXpsItem uses, so every header sits over its
        ' column.
        For Each rf As ReportField In Settings.Fields
            r.X = CurrPage.currPoint.X + ItemIndent
            r.Y = CurrPage.currPoint.Y
            r.Width = rf.MaxWidth + (TextPaddingX * 2)
            r.Height = Settings.ColumnFontSize + (TextPaddingY * 2)
            If Settings.ShowGrid Then
                CurrPage.DrawRectangle(r, Settings.GridColor, Settings.ColumnBackgroundColor, Settings.GridThickness)
            Else
                CurrPage.DrawRectangle(r, Settings.ColumnBackgroundColor, Settings.ColumnBackgroundColor, 0)
            End If

            ts = GetTextSize(rf.DisplayName, Settings.ColumnFontSize, Settings.ReportFontName)
            CurrPage.DrawText(New Point(r.X + TextPaddingX, r.Y + (r.Height / 2) - (ts.Height / 2)), rf.DisplayName, Settings.ColumnFontSize, ReportHorizontalTextAlignment.Left, Settings.ColumnTextColor, Settings.ReportFontName)

            CurrPage.currPoint.X += r.Width

            If CurrPage.currPoint.X > columnLastX Then
                columnLastX = CurrPage.currPoint.X
            End If

        Next

        ' r still holds the last header cell, so the cursor drops by one header row.
        CurrPage.currPoint.Y += r.Height

        For Each i As ReportItem In Items
            If i.GroupId = group Then
                If i.ItemType > maxItemType Then maxItemType = i.ItemType
                If i.SType > maxSubtype Then maxSubtype = i.SType
            End If
        Next

        Dim j As Integer
        Dim k As Integer
        Dim itemCount As Integer

        For j = 0 To maxItemType

            itemCount = 0
            For Each i As ReportItem In Items
                ' Only the first item of this type supplies the heading text, and the Exit For
                ' ends the search there.
                If i.GroupId = group And i.ItemType = j Then
                    r.X = PageBounds.X + ItemIndent
                    r.Y = CurrPage.currPoint.Y
                    r.Width = PageBounds.Width - ItemIndent
                    r.Height = Settings.ItemTypeFontSize * (1 + (1 / 4))

                    CurrPage.DrawRectangle(r, Settings.ItemTypeBackgroundColor, Settings.ItemTypeBackgroundColor)

                    ts = GetTextSize(i.ItemTypeName, Settings.ItemTypeFontSize, Settings.ReportFontName, True)
                    CurrPage.DrawText(New Point(r.X + TextPaddingX, r.Y + (r.Height / 2) - (ts.Height / 2)), i.ItemTypeName, Settings.ItemTypeFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTypeTextColor, Settings.ReportFontName, True)

                    CurrPage.currPoint.Y += r.Height

                    Exit For

                End If

            Next

            ' Type 1 is written one subtype at a time, so its items are grouped by SType, and
            ' within each subtype they keep description order.
            If j = 1 Then
                For k = 0 To maxSubtype

                    For Each i As ReportItem In Items
                        If i.GroupId = group And i.ItemType = j And i.SType = k Then
                            drawXpsItem(i)
                            itemCount += 1
                        End If
                    Next

                Next

            Else

                For Each i As ReportItem In Items
                    If i.GroupId = group And i.ItemType = j Then
                        drawXpsItem(i)
                        itemCount += 1
                    End If
                Next

            End If

            ' The small gap, and the page check that follows it, apply only to a type that had
            ' items.
            If itemCount > 0 Then
                CurrPage.currPoint.Y += SmallSpacer
                CheckForPageWrap(CurrPage.currPoint.Y)
            End If

        Next

        CurrPage.currPoint.Y += Spacer
        CheckForPageWrap(CurrPage.currPoint.Y)


    End Sub

#Region "buildXPSTotals"

    ''' <summary>
    ''' Computes the estimate summary from the running item sums and ProjectInformation, then prints
    ''' label and value lines right-aligned to columnLastX, with bars between the sections. Example:
    ''' item sums of 1500 with labor and 1000 without give material 1000 and direct labor 500. With
    ''' 10% overhead on labor, 5% on materials, 8% tax, contract labor 200, fees 100 and no custom
    ''' expenses, the subtotal is 1000+50+50+500+200+80+100 = 1980. A 10% profit then gives a grand
    ''' total of 2178.
    ''' </summary>
    Private Sub buildXPSTotals()

        Dim materialTotal As Double = itemSubTotalWithoutLabor
        Dim directLabor As Double = itemSubTotalWithLabor - itemSubTotalWithoutLabor
        Dim contractLabor As Double = ProjectInformation.ContractLabor
        Dim feesPermits As Double = ProjectInformation.FeesPermits

        ' Both overheads and the sales tax come from the item-derived figures, before any
        ' DirectLabor override below. In the example above, a DirectLabor of 700 replaces the 500
        ' in the subtotal while overhead for labor stays 50, which gives 2180.
        Dim overheadForLabor As Double = directLabor * (ProjectInformation.OverheadLabor / 100)
        Dim overheadForMaterials As Double = materialTotal * (ProjectInformation.OverheadMaterials / 100)
        Dim subtotal As Double
        Dim profit As Double
        Dim grandTotal As Double
        Dim w As Double
        Dim r As Rect

        Dim salesTax As Double = materialTotal * (ProjectInformation.SalesTax / 100)

        If ProjectInformation.DirectLabor > 0 Then
            directLabor = ProjectInformation.DirectLabor
        End If

        subtotal = materialTotal + overheadForLabor + overheadForMaterials + directLabor + contractLabor + salesTax + feesPermits

        Dim i As Integer
        ' All seven custom expense slots, 0 to 6, are added to the subtotal whether or not they
        ' are printed.
        For i = 0 To 6

            subtotal += ProjectInformation.CustomExpenses(i)

        Next

        profit = subtotal * (ProjectInformation.Profit / 100)

        grandTotal = subtotal + profit

        Dim ts As Size
        ' w is the width of the grand total text plus padding and Spacer. Labels end at
        ' columnLastX minus w and values end at columnLastX minus the padding, so the grand
        ' total's figure fits between them.
        ts = GetTextSize(convToMoney(grandTotal), Settings.ItemFontSize, Settings.ReportFontName)
        w = ts.Width + (TextPaddingX * 2) + Spacer

        ' A bar from the left margin to columnLastX separates the item rows from the totals.
        r.X = PageBounds.X
        r.Y = CurrPage.currPoint.Y
        r.Height = Settings.BarThickness
        r.Width = columnLastX - PageBounds.X

        CurrPage.DrawRectangle(r, Settings.BarColor, Settings.BarColor)

        CurrPage.currPoint.Y += r.Height + SmallSpacer

        CheckForPageWrap(CurrPage.currPoint.Y)

        With CurrPage

            .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.MaterialCost & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
            .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(materialTotal), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
            .currPoint.Y += ts.Height + (TextPaddingY * 2)
            CheckForPageWrap(CurrPage.currPoint.Y)

            ' The material cost line always prints. Each line after it prints only when its rate
            ' or amount is above zero.
            If ProjectInformation.OverheadMaterials > 0 Then

                .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.OverheadForMaterials & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(overheadForMaterials), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .currPoint.Y += ts.Height + (TextPaddingY * 2)
                CheckForPageWrap(CurrPage.currPoint.Y)

            End If

            If directLabor > 0 Then

                .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.DirectLabor & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(directLabor), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .currPoint.Y += ts.Height + (TextPaddingY * 2)
                CheckForPageWrap(CurrPage.currPoint.Y)

            End If

            If contractLabor > 0 Then

                .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.ContractLabor & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(contractLabor), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .currPoint.Y += ts.Height + (TextPaddingY * 2)
                CheckForPageWrap(CurrPage.currPoint.Y)

            End If

            If ProjectInformation.OverheadLabor > 0 Then

                .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.OverheadForLabor & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(overheadForLabor), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .currPoint.Y += ts.Height + (TextPaddingY * 2)
                CheckForPageWrap(CurrPage.currPoint.Y)

            End If

            If ProjectInformation.FeesPermits > 0 Then

                .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.FeesPermits & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(feesPermits), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .currPoint.Y += ts.Height + (TextPaddingY * 2)
                CheckForPageWrap(CurrPage.currPoint.Y)

            End If

            If ProjectInformation.SalesTax > 0 Then

                .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.SalesTax & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(salesTax), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .currPoint.Y += ts.Height + (TextPaddingY * 2)
                CheckForPageWrap(CurrPage.currPoint.Y)

            End If


            For i = 0 To 6

                ' A custom expense prints when it has a description or a positive amount.
                If ProjectInformation.CustomExpensesDescription(i) <> "" Or ProjectInformation.CustomExpenses(i) > 0 Then

                    .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), ProjectInformation.CustomExpensesDescription(i) & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                    .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(ProjectInformation.CustomExpenses(i)), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                    .currPoint.Y += ts.Height + (TextPaddingY * 2)
                    CheckForPageWrap(CurrPage.currPoint.Y)

                End If

            Next

            ' Short bars 3 in wide, ending at columnLastX, mark the subtotal and the grand total.
            r.X = columnLastX - 3
            r.Y = CurrPage.currPoint.Y
            r.Height = Settings.BarThickness
            r.Width = 3

            CurrPage.DrawRectangle(r, Settings.BarColor, Settings.BarColor)

            .currPoint.Y += r.Height + SmallSpacer

            CheckForPageWrap(CurrPage.currPoint.Y)

            .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.Subtotal & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
            .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(subtotal), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
            .currPoint.Y += ts.Height + (TextPaddingY * 2)
            CheckForPageWrap(CurrPage.currPoint.Y)

            If ProjectInformation.Profit > 0 Then

                .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.Profit & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(profit), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
                .currPoint.Y += ts.Height + (TextPaddingY * 2)
                CheckForPageWrap(CurrPage.currPoint.Y)

            End If

            r.X = columnLastX - 3
            r.Y = CurrPage.currPoint.Y
            r.Height = Settings.BarThickness
            r.Width = 3

            CurrPage.DrawRectangle(r, Settings.BarColor, Settings.BarColor)

            .currPoint.Y += r.Height + SmallSpacer

            CheckForPageWrap(CurrPage.currPoint.Y)

            .DrawText(New Point(columnLastX - w, CurrPage.currPoint.Y), Settings.FieldLabels.GrandTotal & ":", Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
            .DrawText(New Point(columnLastX - TextPaddingX, CurrPage.currPoint.Y), convToMoney(grandTotal), Settings.ItemFontSize, ReportHorizontalTextAlignment.Right, Settings.ItemTextColor, Settings.ReportFontName)
            .currPoint.Y += ts.Height + (TextPaddingY * 2)

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Draws one item row, one cell per field in Settings.Fields order, starting ItemIndent in from
    ''' the left margin. It then moves down one row, flips the stripe toggle and adds the item to
    ''' the running sums. Money fields use convToMoney text aligned right, and a Quantity that
    ''' throws shows Error. A page check before and after the row keeps any row from starting inside
    ''' the footer zone.
    ''' </summary>
    Private Sub drawXpsItem(item As ReportItem)

        CheckForPageWrap(CurrPage.currPoint.Y)

        With CurrPage.currPoint
            .X = PageBounds.Left + ItemIndent
        End With

        Dim bgr As System.Windows.Media.Color
        If Me.ReportSettings.HighlightAlternatingItems Then
            If highlight = True Then
                bgr = Settings.ItemHighlightColor
            Else
                bgr = Settings.ItemBackgroundColor
            End If
        Else
            bgr = Settings.ItemBackgroundColor
        End If

        Dim s As String
        Dim alignment As ReportHorizontalTextAlignment

        Dim maxRowHeight As Double
        Dim r As Rect
        For Each rf As ReportField In Settings.Fields
            Select Case rf.Type
                Case ReportFieldType.Quantity
                    Try
                        s = item.QuantityDescription
                    Catch ex As Exception
                        s = "Error"
                    End Try
                    alignment = ReportHorizontalTextAlignment.Left
                Case ReportFieldType.Description
                    s = item.Description
                    alignment = ReportHorizontalTextAlignment.Left
                Case ReportFieldType.PartNumber
                    s = item.PartNumber
                    alignment = ReportHorizontalTextAlignment.Left
                Case ReportFieldType.ListPrice
                    s = convToMoney(item.ListPrice)
                    alignment = ReportHorizontalTextAlignment.Right
                Case ReportFieldType.DiscountRate
                    s = item.DiscountRate & "%"
                    alignment = ReportHorizontalTextAlignment.Right
                Case ReportFieldType.LaborRate
                    s = convToMoney(item.LaborRate)
                    alignment = ReportHorizontalTextAlignment.Right
                Case ReportFieldType.WholeSaleCost
                    s = convToMoney(item.WholesaleCost)
                    alignment = ReportHorizontalTextAlignment.Right
                Case ReportFieldType.SubTotal
                    s = convToMoney(item.SubTotalWithLabor)
                    alignment = ReportHorizontalTextAlignment.Right
                Case ReportFieldType.Total
                    s = convToMoney(item.TotalWithLabor)
                    alignment = ReportHorizontalTextAlignment.Right
            End Select

            r.X = CurrPage.currPoint.X
            r.Y = CurrPage.currPoint.Y
            r.Width = rf.MaxWidth + (TextPaddingX * 2)
            ' Row height comes from the column font size plus padding, the same as the header row,
            ' not from the item font size.
            r.Height = Settings.ColumnFontSize + (TextPaddingY * 2)
            If Settings.ShowGrid Then
                CurrPage.DrawRectangle(r, Settings.GridColor, bgr, Settings.GridThickness)
            Else
                CurrPage.DrawRectangle(r, bgr, bgr, 0)
            End If

            ' The text is measured bold only to center it vertically. It is drawn without bold.
            Dim ts As Size = GetTextSize(s, Settings.ItemFontSize, Settings.ReportFontName, True)
            Dim p As New Point
            Select Case alignment
                Case ReportHorizontalTextAlignment.Left
                    p.X = r.X + TextPaddingX
                    p.Y = r.Y + (r.Height / 2) - (ts.Height / 2)
                Case ReportHorizontalTextAlignment.Center
                    p.X = r.X + (r.Width / 2)
                    p.Y = r.Y + (r.Height / 2) - (ts.Height / 2)
                ' Right-aligned text is anchored at the cell's right edge less the padding, and
                ' the alignment is passed on to DrawText.
                Case ReportHorizontalTextAlignment.Right
                    p.X = r.X + r.Width - TextPaddingX
                    p.Y = r.Y + (r.Height / 2) - (ts.Height / 2)
            End Select

            CurrPage.DrawText(p, s, Settings.ItemFontSize, alignment, Settings.ItemTextColor, Settings.ReportFontName)
            CurrPage.currPoint.X += r.Width

            If r.Height > maxRowHeight Then maxRowHeight = r.Height

            If CurrPage.currPoint.X > columnLastX Then
                columnLastX = CurrPage.currPoint.X
            End If

        Next

        CurrPage.currPoint.Y += maxRowHeight


        CheckForPageWrap(CurrPage.currPoint.Y)

        ' The toggle flips after every item, so backgrounds alternate row by row within the group.
        highlight = Not highlight

        ' Only items that are actually drawn reach these sums, which is why the totals are built
        ' after the group loop.
        itemSubTotalWithLabor += item.TotalWithLabor
        itemSubTotalWithoutLabor += item.TotalWithoutLabor

    End Sub

    ''' <summary>
    ''' Starts a new page once YLocation reaches the footer zone, which begins FooterHeight above
    ''' PageBounds.Bottom. Callers pass the cursor's Y, or Y plus the room they want to keep free
    ''' below it.
    ''' </summary>
    Private Sub CheckForPageWrap(ByVal YLocation As Double)

        If YLocation >= PageBounds.Bottom - (FooterHeight) Then
            NewPage()
        End If

    End Sub


#Region "buildXPSPlantCare"

    ''' <summary>
    ''' Lays the plants out as buildExcelPlantCare does: a name band per plant, the picture at the
    ''' left, label and value pairs in two columns beside it, then the general notes across the page
    ''' when ShowPlantCareGeneralNotes is set.
    ''' </summary>
    Private Sub buildXPSPlantCare()

        Dim fl As ReportFieldLabels = Settings.FieldLabels
        ' The height of A at the item size is the step for every field line.
        Dim lineHeight As Double = GetTextSize("A", Settings.ItemFontSize, Settings.ReportFontName).Height
        Dim pictureWidth As Double = 2
        ' The picture column is 2 in wide. col2 is the first label column, after the picture and
        ' Spacer, and col5 is the second, halfway from col2 to the right edge. With X at 0.5,
        ' Right at 8.0 and Spacer at 0.25, col2 is 2.75 and col5 is 5.375.
        Dim col2 As Double = PageBounds.X + pictureWidth + Spacer
        Dim col5 As Double = col2 + ((PageBounds.Right - col2) / 2)
        Dim w2, w5 As Double

        ' Values start after the widest bold label of their column.
        For Each l As String In New String() {fl.CommonName, fl.BotanicalName, fl.PlantType, fl.SoilPreference, fl.Exposure, fl.WaterRequirement, fl.GrowthRate, fl.LifeSpan, fl.FoliageColor, fl.FallColor, fl.FlowerColor, fl.FlowerSize, fl.FlowerSeason, fl.Fragrance}
            w2 = Math.Max(w2, GetTextSize(l, Settings.ItemFontSize, Settings.ReportFontName, True).Width + (TextPaddingX * 2))
        Next
        For Each l As String In New String() {fl.MatureHeight, fl.MatureDiameter, fl.FireResistance}
            w5 = Math.Max(w5, GetTextSize(l, Settings.ItemFontSize, Settings.ReportFontName, True).Width + (TextPaddingX * 2))
        Next

        ' field draws a bold label at x and, when there is a value, the value at x + w. nextLine
        ' moves down by whole lines and checks for a page break after each step.
        Dim field = Sub(x As Double, w As Double, label As String, value As String)
                        CurrPage.DrawText(New Point(x, CurrPage.currPoint.Y), label, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName, True)
                        If value <> "" Then CurrPage.DrawText(New Point(x + w, CurrPage.currPoint.Y), value, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
                    End Sub
        Dim nextLine = Sub(lines As Integer)
                           CurrPage.currPoint.Y += lineHeight * lines
                           CheckForPageWrap(CurrPage.currPoint.Y)
                       End Sub

        For Each p As ReportPlant In PlantCareItems

            ' A plant starts on a new page unless its band, picture and fields fit, about 4 in.
            CurrPage.currPoint.X = PageBounds.Left
            CheckForPageWrap(CurrPage.currPoint.Y + 4)

            Dim r As New Rect(PageBounds.X, CurrPage.currPoint.Y, PageBounds.Width, Settings.GroupFontSize * (1 + (1 / 4)))
            CurrPage.DrawRectangle(r, Settings.GroupBackgroundColor, Settings.GroupBackgroundColor, BorderSize)
            ' Appending an empty string turns a Nothing name into an empty one before it is
            ' measured.
            Dim s As String = If(Settings.LandscapeNameDisplay = LandscapeNameDisplayType.Common, p.CommonName, p.BotanicalName) & ""
            Dim ts As Size = GetTextSize(s, Settings.GroupFontSize, Settings.ReportFontName, True)
            CurrPage.DrawText(New Point(r.X + TitlePadding, r.Y + (r.Height / 2) - (ts.Height / 2)), s, Settings.GroupFontSize, ReportHorizontalTextAlignment.Left, Settings.GroupTextColor, Settings.ReportFontName, True)
            CurrPage.currPoint.Y += r.Height + SmallSpacer

            ' picturePage is the one-based number of the page the picture belongs to, which
            ' buildPDFReport turns back into an index with ri.Page - 1.
            Dim picturePage As Integer = Pages.Count
            Dim pictureRect As New Rect(PageBounds.X, CurrPage.currPoint.Y, pictureWidth, 0)
            If p.ImagePath <> "" Then
                Try
                    Dim bi As New BitmapImage(New Uri(p.ImagePath))
                    ' The height keeps the image's aspect at 2 in wide, so a 300 by 450 image is 3
                    ' in tall. A picture that fails to load leaves the height at 0 and draws
                    ' nothing.
                    pictureRect.Height = (pictureWidth / bi.Width) * bi.Height
                    ' As with the logo, PDF output leaves the picture out here and buildPDFReport
                    ' draws it onto the converted page.
                    If Settings.ReportFormat = ReportFormat.XPS Then
                        CurrPage.DrawImage(p.ImagePath, pictureRect)
                    Else
                        plantCareImages.Add(New ReportImage With {.ImagePath = p.ImagePath, .ImageRect = pictureRect, .Page = picturePage})
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Fields followed by nextLine(2) leave a blank line between sections. The three lines
            ' that also use col5 put mature height, mature diameter and fire resistance beside
            ' exposure, water requirement and growth rate.
            field(col2, w2, fl.CommonName, p.CommonName) : nextLine(1)
            field(col2, w2, fl.BotanicalName, p.BotanicalName) : nextLine(2)
            field(col2, w2, fl.PlantType, p.PlantType) : nextLine(1)
            field(col2, w2, fl.SoilPreference, p.SoilPreference) : nextLine(2)
            field(col2, w2, fl.Exposure, p.Exposure) : field(col5, w5, fl.MatureHeight, p.MatureHeight) : nextLine(1)
            field(col2, w2, fl.WaterRequirement, p.WaterRequirement) : field(col5, w5, fl.MatureDiameter, p.MatureDiameter) : nextLine(1)
            field(col2, w2, fl.GrowthRate, p.GrowthRate) : field(col5, w5, fl.FireResistance, p.FireResistance) : nextLine(1)
            field(col2, w2, fl.LifeSpan, p.LifeSpan) : nextLine(2)
            field(col2, w2, fl.FoliageColor, p.FoliageColor) : nextLine(1)
            field(col2, w2, fl.FallColor, p.FallColor) : nextLine(1)
            field(col2, w2, fl.FlowerColor, p.FlowerColor) : nextLine(1)
            field(col2, w2, fl.FlowerSize, p.FlowerSize) : nextLine(1)
            field(col2, w2, fl.FlowerSeason, p.FlowerSeason) : nextLine(1)
            field(col2, w2, fl.Fragrance, p.Fragrance) : nextLine(2)

            ' The notes, or the next plant, start below the picture when it reaches further down this page.
            If Pages.Count = picturePage And CurrPage.currPoint.Y < pictureRect.Bottom + lineHeight Then CurrPage.currPoint.Y = pictureRect.Bottom + lineHeight
            CheckForPageWrap(CurrPage.currPoint.Y)
            ' The notes get a bold label at the left margin, then text wrapped across the full
            ' page width by DrawAutoWrapText.
            If Settings.ShowPlantCareGeneralNotes Then
                field(PageBounds.X, 0, fl.GeneralNotes, "") : nextLine(1)
                If p.GeneralNotes <> "" Then DrawAutoWrapText(New Point(PageBounds.X, CurrPage.currPoint.Y), p.GeneralNotes, Settings.ItemFontSize, ReportHorizontalTextAlignment.Left, Settings.ItemTextColor, Settings.ReportFontName)
            End If
            nextLine(1)

        Next

    End Sub

#End Region

#Region "Excel Report"

    ''' <summary>
    ''' Builds the workbook. For item reports, the items go from row 16 downward first, then the
    ''' columns are sized and the item-type headings filled in. Only after that are the company
    ''' block, title and project information written into the rows above, followed by the totals
    ''' below the items. Plant care starts at row 0 with the title and the plants. The file is
    ''' written to FileName, which gets a generated name under BasePath when empty.
    ''' </summary>
    Public Sub buildExcelReport()

        DTG.Spreadsheet.ExcelWorkbook.SetLicenseCode("YOUR-LICENSE-CODE")
        wBook = New ExcelWorkbook

        If FileName = "" Then
            FileName = BasePath & "\" & generateHandle() & ".xlsx"
        End If

        Dim sheetTitle As String

        Select Case Settings.ReportType
            Case ReportType.Takeoff
                sheetTitle = Settings.FieldLabels.MaterialTakeoff
            Case ReportType.Estimate
                sheetTitle = Settings.FieldLabels.EstimateProposal
            Case ReportType.PlantCare
                sheetTitle = Settings.FieldLabels.PlantCareTitle
        End Select

        sheet = wBook.Worksheets.Add(sheetTitle)

        If Settings.ReportType = ReportType.Takeoff Or Settings.ReportType = ReportType.Estimate Then

            ' Uses the last field's column, unless there are four or fewer fields, in which case
            ' it becomes 7. Six estimate fields give 5. A three-field takeoff gives 7, so its
            ' header blocks sit further right than its item columns.
            lastColumnIndex = Settings.Fields.Count - 1
            If lastColumnIndex < 4 Then lastColumnIndex = 7

            ' Starting at row 16 leaves rows 0 to 15 for the header blocks that are written
            ' afterwards.
            CurrRow = sheet.Rows(16)

            itemSubTotalWithLabor = 0
            itemSubTotalWithoutLabor = 0

            For i As Integer = 1 To 5
                buildExcelReportGroup(i)
            Next

            Dim fld As ReportField

            ' Description and part number columns autofit to the item text now in them. Price-like
            ' columns get a fixed width of 110, and Quantity keeps its default.
            For i As Integer = 0 To Settings.Fields.Count - 1

                fld = Settings.Fields(i)

                Select Case fld.Type
                    Case ReportFieldType.Quantity

                    Case ReportFieldType.Description
                        sheet.Columns(i).Autofit()

                    Case ReportFieldType.PartNumber
                        sheet.Columns(i).Autofit()

                    Case ReportFieldType.ListPrice
                        sheet.Columns(i).Width = 110

                    Case ReportFieldType.DiscountRate
                        sheet.Columns(i).Width = 110

                    Case ReportFieldType.LaborRate
                        sheet.Columns(i).Width = 110

                    Case ReportFieldType.WholeSaleCost
                        sheet.Columns(i).Width = 110

                    Case ReportFieldType.SubTotal
                        sheet.Columns(i).Width = 110

                    Case ReportFieldType.Total
                        sheet.Columns(i).Width = 110

                End Select
            Next

            Dim ht As ReportHoldCell

            ' Writing the type headings after sizing keeps their text out of the Autofit
            ' measurement.
            For Each ht In holdCells
                sheet.Cells(ht.RowIndex, ht.ColumnIndex).Value = ht.Value
            Next

            ' The header blocks also come after sizing. The company block restarts the cursor at
            ' row 0, and each later block follows on from the previous one. With a logo the title
            ' sits on row 8 and the project information starts on row 10, so a full six-row
            ' contact block ends at row 15, just above the items.
            buildExcelCompanyInformation()
            buildExcelReportTitle()

            buildExcelReportProjectInformation()

            If Settings.ReportType = ReportType.Estimate And Settings.HasTotalField Then
                buildExcelTotals()
            End If

        Else

            ' Plant care has no header area. A lastColumnIndex of 7 makes the title merge run up
            ' to column index 6, which matches the plant name rows.
            CurrRow = sheet.Rows(0)
            lastColumnIndex = 7

            buildExcelReportTitle()
            buildExcelPlantCare()

        End If

        wBook.WriteXLSX(FileName)
        ReportCompleted = True

    End Sub

    ''' <summary>
    ''' Writes the company lines right-aligned in column lastColumnIndex from row 0 down, and places
    ''' the logo at the sheet's top-left corner. Without company information, rows 0 to 6 are hidden
    ''' with a height of zero and the title starts on row 7. A logo sets the cursor to row 7 before
    ''' the final nextRow, so the title lands on row 8 however many lines were written.
    ''' </summary>
    Private Sub buildExcelCompanyInformation()

        Dim s As String = ""
        Dim i As Integer

        CurrRow = sheet.Rows(0)

        If Not CompanyInformation.ShowCompanyInformation Then
            For i = 0 To 6
                sheet.Rows(i).Height = 0
            Next
            CurrRow = sheet.Rows(7)
            Exit Sub
        End If

        If CompanyInformation.CompanyName <> "" Then
            ' Font sizes in Settings use the layout's units and are scaled by 96 here, the same
            ' factor the page transform applies.
            CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(lastColumnIndex).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex).Value = CompanyInformation.CompanyName
            nextRow()
        End If
        If CompanyInformation.Address <> "" Then
            CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(lastColumnIndex).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex).Value = CompanyInformation.Address
            nextRow()
        End If
        If Not CompanyInformation.City = "" Or Not CompanyInformation.State = "" Or Not CompanyInformation.Zip = "" Then
            CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(lastColumnIndex).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex).Value = CompanyInformation.City & ", " & CompanyInformation.State & "  " & CompanyInformation.Zip
            nextRow()
        End If
        If CompanyInformation.Phone <> "" Then
            CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(lastColumnIndex).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex).Value = CompanyInformation.Phone
            nextRow()
        End If
        If CompanyInformation.Fax <> "" Then
            CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(lastColumnIndex).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex).Value = CompanyInformation.Fax
            nextRow()
        End If
        If CompanyInformation.Email <> "" Then
            CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(lastColumnIndex).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex).Value = CompanyInformation.Email
            nextRow()
        End If

        If CompanyInformation.CompanyLogo <> "" Then
            Try
                ' Loading the BitmapImage only checks that the logo can be read. If it throws, no
                ' picture is added and the cursor stays where the lines left it.
                Dim cl As New BitmapImage(New Uri(CompanyInformation.CompanyLogo))
                sheet.Pictures.Add(CompanyInformation.CompanyLogo)
                sheet.Pictures(0).SetPosition(0, 0)
                CurrRow = sheet.Rows(7)
            Catch ex As Exception
            End Try
        End If

        nextRow()

    End Sub

    Private Sub buildExcelReportTitle()

        ' Merges the title row from column A to the column before lastColumnIndex. The range uses
        ' Index + 1 because the row objects count from zero while A1-style references count from
        ' one. The two nextRow calls leave a blank row under the title.
        sheet.Cells("A" & CurrRow.Index + 1 & ":" & getColumnLetter(lastColumnIndex - 1) & (CurrRow.Index + 1)).IsMerged = True

        CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.TitleFontSize * 96, convColor(Settings.TitleTextColor))
        CurrRow.Cells(0).Style.Font.Bold = True
        CurrRow.Cells(0).Style.BackgroundColor = convColor(Settings.TitleBackgroundColor)

        Dim s As String
        Select Case Settings.ReportType
            Case ReportType.Takeoff
                s = Settings.FieldLabels.MaterialTakeoff
            Case ReportType.Estimate
                s = Settings.FieldLabels.EstimateProposal
            Case ReportType.PlantCare
                s = Settings.FieldLabels.PlantCareTitle
        End Select

        CurrRow.Cells(0).Value = s

        nextRow()
        nextRow()

    End Sub

    ''' <summary>
    ''' Writes site information down column 0 and contact information down column lastColumnIndex,
    ''' both starting at xRow, so the two blocks sit side by side. When there is a contact block,
    ''' the cursor is left after it even if the site block is longer. buildExcelTotals later
    ''' restarts from lastItemRowIndex, so the cursor position after this block does not affect it.
    ''' </summary>
    Private Sub buildExcelReportProjectInformation()

        Dim xRow As Integer = CurrRow.Index

        CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.TitleFontSize * 96, convColor(Settings.TitleTextColor))
        CurrRow.Cells(0).Style.BackgroundColor = convColor(Settings.TitleBackgroundColor)

        If Not ProjectInformation.SiteJobNumber = "" Or Not ProjectInformation.SiteName = "" Or Not ProjectInformation.SiteAddress = "" Or Not ProjectInformation.SiteCity = "" Or Not ProjectInformation.SiteState = "" Or Not ProjectInformation.SiteZip = "" Then

            CurrRow = sheet.Rows(xRow)
            CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(0).Style.Font.Bold = True
            CurrRow.Cells(0).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Left
            CurrRow.Cells(0).Value = Settings.FieldLabels.ProjectSiteInformation
            nextRow()

            If ProjectInformation.SiteJobNumber <> "" Then
                CurrRow.Cells(0).Style.StringFormat = DefinedFormats.Textual
                CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(0).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Left
                CurrRow.Cells(0).Value = ProjectInformation.SiteJobNumber
                nextRow()
            End If

            If ProjectInformation.SiteName <> "" Then
                CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(0).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Left
                CurrRow.Cells(0).Value = ProjectInformation.SiteName
                nextRow()
            End If

            If ProjectInformation.SiteAddress <> "" Then
                CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(0).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Left
                CurrRow.Cells(0).Value = ProjectInformation.SiteAddress
                nextRow()
            End If

            If Not ProjectInformation.SiteCity = "" Or Not ProjectInformation.SiteState = "" Or Not ProjectInformation.SiteZip = "" Then
                CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(0).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Left
                CurrRow.Cells(0).Value = ProjectInformation.SiteCity & ", " & ProjectInformation.SiteState & "  " & ProjectInformation.SiteZip
                nextRow()
            End If

        End If

        If Not ProjectInformation.ProjectContactName = "" Or Not ProjectInformation.ProjectAddress = "" Or Not ProjectInformation.ProjectCity = "" Or Not ProjectInformation.ProjectState = "" Or Not ProjectInformation.ProjectZip = "" Or Not ProjectInformation.ProjectPhone = "" Or Not ProjectInformation.ProjectEmail = "" Then

            ' The contact block returns to xRow so that it lines up with the top of the site
            ' block.
            CurrRow = sheet.Rows(xRow)
            CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(lastColumnIndex).Style.Font.Bold = True
            CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex).Style.WrapText = False
            CurrRow.Cells(lastColumnIndex).Value = Settings.FieldLabels.ProjectContactInformation
            nextRow()

            If ProjectInformation.ProjectContactName <> "" Then
                CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(lastColumnIndex).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
                CurrRow.Cells(lastColumnIndex).Value = ProjectInformation.ProjectContactName
                nextRow()
            End If

            If ProjectInformation.ProjectAddress <> "" Then
                CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(lastColumnIndex).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
                CurrRow.Cells(lastColumnIndex).Value = ProjectInformation.ProjectAddress
                nextRow()
            End If

            If Not ProjectInformation.ProjectCity = "" Or Not ProjectInformation.ProjectState = "" Or Not ProjectInformation.ProjectZip = "" Then
                CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(lastColumnIndex).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
                CurrRow.Cells(lastColumnIndex).Value = ProjectInformation.ProjectCity & ", " & ProjectInformation.ProjectState & "  " & ProjectInformation.ProjectZip
                nextRow()
            End If

            If ProjectInformation.ProjectPhone <> "" Then
                CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(lastColumnIndex).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
                CurrRow.Cells(lastColumnIndex).Value = ProjectInformation.ProjectPhone
                nextRow()
            End If

            If ProjectInformation.ProjectEmail <> "" Then
                CurrRow.Cells(lastColumnIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Cells(lastColumnIndex).Style.WrapText = False
                CurrRow.Cells(lastColumnIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
                CurrRow.Cells(lastColumnIndex).Value = ProjectInformation.ProjectEmail
                nextRow()
            End If

        End If

        nextRow()

    End Sub

    ''' <summary>
    ''' Excel counterpart of buildXPSReportGroup, with the same item order. It writes a merged group
    ''' row across all columns, a spacer row, a bold centered row of field names, then for each item
    ''' type a merged heading row followed by its items. The heading row is styled now, but its text
    ''' is deferred through addHoldCell. A small spacer row follows each type with items, and one
    ''' blank row ends the group.
    ''' </summary>
    Private Sub buildExcelReportGroup(group As Integer)

        Dim hasGroupItems As Boolean
        Dim maxItemType As Integer
        Dim maxSubtype As Integer
        Dim s As String

        For Each i As ReportItem In Items
            If i.GroupId = group Then
                hasGroupItems = True
            End If
        Next

        If hasGroupItems = False Then Exit Sub

        ' The group row merges through lastColumnIndex, while the type headings below merge one
        ' column less.
        sheet.Cells("A" & CurrRow.Index + 1 & ":" & getColumnLetter(lastColumnIndex) & (CurrRow.Index + 1)).IsMerged = True

        CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.GroupFontSize * 96, convColor(Settings.GroupTextColor))
        CurrRow.Cells(0).Style.Font.Bold = True
        CurrRow.Cells(0).Style.BackgroundColor = convColor(Settings.GroupBackgroundColor)

        Select Case group
            Case 1
                s = Settings.FieldLabels.Irrigation
            Case 2
                s = Settings.FieldLabels.Landscape
            Case 3
                s = Settings.FieldLabels.Lighting
            Case 4
                s = Settings.FieldLabels.Drainage
            Case 5
                s = Settings.FieldLabels.General
        End Select

        CurrRow.Cells(0).Value = s

        nextRow()
        ' Spacer row heights are Spacer times 12. SmallSpacer and BarThickness rows use the same
        ' factor further on.
        CurrRow.Height = Spacer * 12
        nextRow()

        CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ColumnFontSize * 96, convColor(Settings.ColumnTextColor))
        CurrRow.Style.Font.Bold = True
        CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Center
        Dim i2 As Integer = 0

        For Each rf As ReportField In Settings.Fields
            CurrRow.Cells(i2).Value = rf.DisplayName
            CurrRow.Cells(i2).Style.BackgroundColor = convColor(Settings.ColumnBackgroundColor)
            If Settings.ShowGrid Then
                CurrRow.Cells(i2).SetBordersStyles(TypeOfBorderLine.Window, convColor(Settings.GridColor), TypeOfBorderLine.Window, convColor(Settings.GridColor), TypeOfBorderLine.Window, convColor(Settings.GridColor), TypeOfBorderLine.Window, convColor(Settings.GridColor))
            Else
                ' Without the grid, borders are drawn in white rather than left off.
                CurrRow.Cells(i2).SetBordersStyles(TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White), TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White), TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White), TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White))
            End If
            i2 += 1
        Next


        nextRow()

        For Each i As ReportItem In Items
            If i.GroupId = group Then
                If i.ItemType > maxItemType Then maxItemType = i.ItemType
                If i.SType > maxSubtype Then maxSubtype = i.SType
            End If
        Next

        Dim j As Integer
        Dim k As Integer
        Dim itemCount As Integer

        For j = 0 To maxItemType

            itemCount = 0
            For Each i As ReportItem In Items
                If i.GroupId = group And i.ItemType = j Then
                    sheet.Cells("A" & CurrRow.Index + 1 & ":" & getColumnLetter(lastColumnIndex - 1) & (CurrRow.Index + 1)).IsMerged = True

                    CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemTypeFontSize * 96, convColor(Settings.ItemTypeTextColor))
                    CurrRow.Cells(0).Style.Font.Bold = True
                    CurrRow.Cells(0).Style.BackgroundColor = convColor(Settings.ItemTypeBackgroundColor)
                    addHoldCell(CurrRow.Cells(0), i.ItemTypeName)
                    nextRow()
                    Exit For
                End If
            Next

            If j = 1 Then
                For k = 0 To maxSubtype
                    For Each i As ReportItem In Items
                        If i.GroupId = group And i.ItemType = j And i.SType = k Then
                            drawExcelItem(i)
                            itemCount += 1
                        End If
                    Next
                Next

            Else

                For Each i As ReportItem In Items
                    If i.GroupId = group And i.ItemType = j Then
                        drawExcelItem(i)
                        itemCount += 1
                    End If
                Next

            End If

            ' A type with items is followed by a row SmallSpacer times 12 high.
            If itemCount > 0 Then
                CurrRow.Height = SmallSpacer * 12
                nextRow()
            End If

        Next

        nextRow()

    End Sub

#Region "Plant Care Report"

    ''' <summary>
    ''' Uses seven columns: the picture in column 0, a narrow gap, a label and value in columns 2
    ''' and 3, another gap, and a second label and value pair in columns 5 and 6. Each plant gets a
    ''' merged name row and a spacer row, then its fields, with the picture anchored from the first
    ''' field row across 16 rows and from column 0 to column 1. Blank rows between sections match
    ''' the double line steps in buildXPSPlantCare.
    ''' </summary>
    Private Sub buildExcelPlantCare()

        sheet.Columns(0).Width = 300
        sheet.Columns(1).Width = 50
        ' These columns are autofitted before any plant text is in them.
        sheet.Columns(2).Autofit()
        sheet.Columns(3).Autofit()
        sheet.Columns(4).Width = 50
        sheet.Columns(5).Autofit()
        sheet.Columns(6).Autofit()

        For Each p As ReportPlant In PlantCareItems

            sheet.Cells("A" & CurrRow.Index + 1 & ":" & getColumnLetter(6) & (CurrRow.Index + 1)).IsMerged = True

            CurrRow.Cells(0).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.GroupFontSize * 96, convColor(Settings.GroupTextColor))
            CurrRow.Cells(0).Style.Font.Bold = True
            CurrRow.Cells(0).Style.BackgroundColor = convColor(Settings.GroupBackgroundColor)

            If Settings.LandscapeNameDisplay = LandscapeNameDisplayType.Common Then
                CurrRow.Cells(0).Value = p.CommonName
            Else
                CurrRow.Cells(0).Value = p.BotanicalName
            End If

            nextRow()
            CurrRow.Height = Spacer * 12
            nextRow()

            If p.ImagePath <> "" Then
                Try
                    ' The new picture's index is the count before the Add, so SetPosition
                    ' addresses the picture just added.
                    Dim i As Integer = sheet.Pictures.Count
                    sheet.Pictures.Add(p.ImagePath)
                    sheet.Pictures(i).SetPosition(CurrRow.Index, 0, CurrRow.Index + 16, 1)
                Catch ex As Exception
                End Try
            End If

            setExcelCell(CurrRow, 2, Settings.FieldLabels.CommonName, True)
            setExcelCell(CurrRow, 3, p.CommonName)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.BotanicalName, True)
            setExcelCell(CurrRow, 3, p.BotanicalName)
            nextRow()

            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.PlantType, True)
            setExcelCell(CurrRow, 3, p.PlantType)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.SoilPreference, True)
            setExcelCell(CurrRow, 3, p.SoilPreference)
            nextRow()

            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.Exposure, True)
            setExcelCell(CurrRow, 3, p.Exposure)
            ' Column 4 gets ten spaces as filler between the two label and value pairs.
            setExcelCell(CurrRow, 4, Space(10))
            setExcelCell(CurrRow, 5, Settings.FieldLabels.MatureHeight, True)
            setExcelCell(CurrRow, 6, p.MatureHeight)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.WaterRequirement, True)
            setExcelCell(CurrRow, 3, p.WaterRequirement)
            setExcelCell(CurrRow, 4, Space(10))
            setExcelCell(CurrRow, 5, Settings.FieldLabels.MatureDiameter, True)
            setExcelCell(CurrRow, 6, p.MatureDiameter)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.GrowthRate, True)
            setExcelCell(CurrRow, 3, p.GrowthRate)
            setExcelCell(CurrRow, 4, Space(10))
            setExcelCell(CurrRow, 5, Settings.FieldLabels.FireResistance, True)
            setExcelCell(CurrRow, 6, p.FireResistance)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.LifeSpan, True)
            setExcelCell(CurrRow, 3, p.LifeSpan)
            nextRow()

            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.FoliageColor, True)
            setExcelCell(CurrRow, 3, p.FoliageColor)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.FallColor, True)
            setExcelCell(CurrRow, 3, p.FallColor)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.FlowerColor, True)
            setExcelCell(CurrRow, 3, p.FlowerColor)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.FlowerSize, True)
            setExcelCell(CurrRow, 3, p.FlowerSize)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.FlowerSeason, True)
            setExcelCell(CurrRow, 3, p.FlowerSeason)
            nextRow()

            setExcelCell(CurrRow, 2, Settings.FieldLabels.Fragrance, True)
            setExcelCell(CurrRow, 3, p.Fragrance)
            nextRow()

            nextRow()

            ' Without general notes, the plant ends after its fields and one blank row.
            If Not Settings.ShowPlantCareGeneralNotes Then Continue For

            setExcelCell(CurrRow, 0, Settings.FieldLabels.GeneralNotes, True)
            nextRow()


            ' The notes span columns 0 to 6 in one merged, top-aligned, wrapped cell whose row is
            ' autofitted to the text. Two rows follow before the next plant.
            sheet.Cells("A" & CurrRow.Index + 1 & ":" & getColumnLetter(6) & (CurrRow.Index + 1)).IsMerged = True
            setExcelCell(CurrRow, 0, p.GeneralNotes)
            CurrRow.Cells(0).Style.VerticalAlignment = TypeOfVAlignment.Top
            CurrRow.Cells(0).Style.WrapText = True
            sheet.Rows(CurrRow.Index).Autofit()
            CurrRow.Autofit()
            nextRow()
            nextRow()

        Next

    End Sub

    ''' <summary>
    ''' Gives one cell the item font, optional bold and left alignment, then sets its text. Every
    ''' plant field and label goes through here.
    ''' </summary>
    Private Sub setExcelCell(row As ExcelRow, cellIndex As Integer, value As String, Optional bold As Boolean = False)

        row.Cells(cellIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
        row.Cells(cellIndex).Style.Font.Bold = bold
        row.Cells(cellIndex).Style.HorizontalAlignment = TypeOfHAlignment.Left
        row.Cells(cellIndex).Value = value

    End Sub

#End Region

    ''' <summary>
    ''' Writes one item row, one cell per field from column 0, with the stripe background, the
    ''' alignment, and grid or white borders. It then advances the row, flips the stripe, adds the
    ''' item to the running sums and records the new row index in lastItemRowIndex. Money fields
    ''' hold the number's text with a dollar number format set on the cell, rather than the
    ''' convToMoney text that XPS and CSV output use.
    ''' </summary>
    Private Sub drawExcelItem(item As ReportItem)

        Dim bgr As System.Windows.Media.Color
        Dim s As String
        Dim alignment As ReportHorizontalTextAlignment

        If Me.ReportSettings.HighlightAlternatingItems Then
            If highlight = True Then
                bgr = Settings.ItemHighlightColor
            Else
                bgr = Settings.ItemBackgroundColor
            End If
        Else
            bgr = Settings.ItemBackgroundColor
        End If

        Dim cellIndex As Integer
        For Each rf As ReportField In Settings.Fields
            Select Case rf.Type
                Case ReportFieldType.Quantity
                    Try
                        s = item.QuantityDescription
                    Catch ex As Exception
                        s = "Error"
                    End Try
                    alignment = ReportHorizontalTextAlignment.Left
                Case ReportFieldType.Description
                    s = item.Description
                    alignment = ReportHorizontalTextAlignment.Left
                Case ReportFieldType.PartNumber
                    s = item.PartNumber
                    alignment = ReportHorizontalTextAlignment.Left
                Case ReportFieldType.ListPrice
                    s = item.ListPrice
                    alignment = ReportHorizontalTextAlignment.Right
                    CurrRow.Cells(cellIndex).Style.StringFormat = "$#,##0.00"
                Case ReportFieldType.DiscountRate
                    s = item.DiscountRate & "%"
                    alignment = ReportHorizontalTextAlignment.Right
                Case ReportFieldType.LaborRate
                    s = item.LaborRate
                    alignment = ReportHorizontalTextAlignment.Right
                    CurrRow.Cells(cellIndex).Style.StringFormat = "$#,##0.00"
                Case ReportFieldType.WholeSaleCost
                    s = item.WholesaleCost
                    alignment = ReportHorizontalTextAlignment.Right
                    CurrRow.Cells(cellIndex).Style.StringFormat = "$#,##0.00"
                Case ReportFieldType.SubTotal
                    s = item.SubTotalWithLabor
                    alignment = ReportHorizontalTextAlignment.Right
                    CurrRow.Cells(cellIndex).Style.StringFormat = "$#,##0.00"
                Case ReportFieldType.Total
                    s = item.TotalWithLabor
                    alignment = ReportHorizontalTextAlignment.Right
                    CurrRow.Cells(cellIndex).Style.StringFormat = "$#,##0.00"
            End Select

            CurrRow.Cells(cellIndex).Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Cells(cellIndex).Style.BackgroundColor = convColor(bgr)
            Select Case alignment
                Case ReportHorizontalTextAlignment.Left
                    CurrRow.Cells(cellIndex).Style.HorizontalAlignment = TypeOfHAlignment.Left
                Case ReportHorizontalTextAlignment.Center
                    CurrRow.Cells(cellIndex).Style.HorizontalAlignment = TypeOfHAlignment.Center
                Case ReportHorizontalTextAlignment.Right
                    CurrRow.Cells(cellIndex).Style.HorizontalAlignment = TypeOfHAlignment.Right
            End Select

            If Settings.ShowGrid Then
                CurrRow.Cells(cellIndex).SetBordersStyles(TypeOfBorderLine.Window, convColor(Settings.GridColor), TypeOfBorderLine.Window, convColor(Settings.GridColor), TypeOfBorderLine.Window, convColor(Settings.GridColor), TypeOfBorderLine.Window, convColor(Settings.GridColor))
            Else
                CurrRow.Cells(cellIndex).SetBordersStyles(TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White), TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White), TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White), TypeOfBorderLine.Window, convColor(System.Windows.Media.Colors.White))
            End If


            CurrRow.Cells(cellIndex).Value = s

            cellIndex += 1

        Next

        nextRow()

        highlight = Not highlight

        itemSubTotalWithLabor += item.TotalWithLabor
        itemSubTotalWithoutLabor += item.TotalWithoutLabor


        lastItemRowIndex = CurrRow.Index

    End Sub

    ''' <summary>
    ''' Computes the same figures as buildXPSTotals and writes them below the items. It leaves one
    ''' blank row, then a bar row across all columns, then for each line a label in column
    ''' lastColumnIndex - 1 and a value in lastColumnIndex. Bars across the last three columns come
    ''' before the subtotal and the grand total. The values are stored as numbers with a dollar
    ''' format.
    ''' </summary>
    Private Sub buildExcelTotals()

        Dim materialTotal As Double = itemSubTotalWithoutLabor
        Dim directLabor As Double = itemSubTotalWithLabor - itemSubTotalWithoutLabor
        Dim contractLabor As Double = ProjectInformation.ContractLabor
        Dim feesPermits As Double = ProjectInformation.FeesPermits

        If Settings.ReportType <> ReportType.Estimate Then Exit Sub

        ' The header blocks moved the cursor to the top rows, so it jumps back to the row after
        ' the last item.
        CurrRow = sheet.Rows(lastItemRowIndex)

        Dim overheadForLabor As Double = directLabor * (ProjectInformation.OverheadLabor / 100)
        Dim overheadForMaterials As Double = materialTotal * (ProjectInformation.OverheadMaterials / 100)
        Dim subtotal As Double
        Dim profit As Double
        Dim grandTotal As Double

        Dim salesTax As Double = materialTotal * (ProjectInformation.SalesTax / 100)

        If ProjectInformation.DirectLabor > 0 Then
            directLabor = ProjectInformation.DirectLabor
        End If

        subtotal = materialTotal + overheadForLabor + overheadForMaterials + directLabor + contractLabor + salesTax + feesPermits

        Dim i As Integer
        For i = 0 To 6

            subtotal += ProjectInformation.CustomExpenses(i)

        Next

        profit = subtotal * (ProjectInformation.Profit / 100)

        grandTotal = subtotal + profit


        ' This leaves one empty row between the last item and the bar.
        nextRow()

        Dim i2 As Integer

        For i2 = 0 To lastColumnIndex
            CurrRow.Cells(i2).Style.BackgroundColor = convColor(Settings.BarColor)
        Next

        CurrRow.Height = Settings.BarThickness * 12

        nextRow()

        ' Each total line styles the whole row with the item font and right alignment before
        ' writing its label and its dollar-formatted value.
        CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
        CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right

        CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.MaterialCost & ":"
        CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
        CurrRow.Cells(lastColumnIndex).Value = materialTotal

        nextRow()

        If ProjectInformation.OverheadMaterials > 0 Then
            CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.OverheadForMaterials & ":"
            CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
            CurrRow.Cells(lastColumnIndex).Value = overheadForMaterials
            nextRow()
        End If

        If ProjectInformation.DirectLabor > 0 Then
            directLabor = ProjectInformation.DirectLabor
        End If

        If directLabor > 0 Then
            CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.DirectLabor & ":"
            CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
            CurrRow.Cells(lastColumnIndex).Value = directLabor
            nextRow()
        End If

        If ProjectInformation.ContractLabor > 0 Then
            CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.ContractLabor & ":"
            CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
            CurrRow.Cells(lastColumnIndex).Value = contractLabor
            nextRow()
        End If

        If ProjectInformation.OverheadLabor > 0 Then
            CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.OverheadForLabor & ":"
            CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
            CurrRow.Cells(lastColumnIndex).Value = overheadForLabor
            nextRow()
        End If

        If ProjectInformation.FeesPermits > 0 Then
            CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.FeesPermits & ":"
            CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
            CurrRow.Cells(lastColumnIndex).Value = feesPermits
            nextRow()
        End If

        If ProjectInformation.SalesTax > 0 Then
            CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.SalesTax & ":"
            CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
            CurrRow.Cells(lastColumnIndex).Value = salesTax
            nextRow()
        End If


        For i = 0 To 6

            If ProjectInformation.CustomExpensesDescription(i) <> "" Or ProjectInformation.CustomExpenses(i) > 0 Then
                CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
                CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
                CurrRow.Cells(lastColumnIndex - 1).Value = ProjectInformation.CustomExpensesDescription(i) & ":"
                CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
                CurrRow.Cells(lastColumnIndex).Value = ProjectInformation.CustomExpenses(i)
                nextRow()
            End If
        Next

        ' The subtotal bar colors only the last three columns, like the short bars in the XPS
        ' totals.
        For i2 = lastColumnIndex - 2 To lastColumnIndex
            CurrRow.Cells(i2).Style.BackgroundColor = convColor(Settings.BarColor)
        Next

        CurrRow.Height = Settings.BarThickness * 12

        nextRow()

        CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
        CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right

        CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.Subtotal & ":"
        CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
        CurrRow.Cells(lastColumnIndex).Value = subtotal

        nextRow()

        If ProjectInformation.Profit > 0 Then
            CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
            CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right
            CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.Profit & ":"
            CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
            CurrRow.Cells(lastColumnIndex).Value = profit
            nextRow()
        End If

        For i2 = lastColumnIndex - 2 To lastColumnIndex
            CurrRow.Cells(i2).Style.BackgroundColor = convColor(Settings.BarColor)
        Next

        CurrRow.Height = Settings.BarThickness * 12

        nextRow()

        CurrRow.Style.Font = New ExcelCellFont(Settings.ReportFontName, Settings.ItemFontSize * 96, convColor(Settings.ItemTextColor))
        CurrRow.Style.HorizontalAlignment = TypeOfHAlignment.Right

        CurrRow.Cells(lastColumnIndex - 1).Value = Settings.FieldLabels.GrandTotal & ":"
        CurrRow.Cells(lastColumnIndex).Style.StringFormat = "$#,##0.00"
        CurrRow.Cells(lastColumnIndex).Value = grandTotal

        nextRow()

    End Sub

    ''' <summary>
    ''' Moves CurrRow down one row by index. Every Excel helper advances through this or by
    ''' assigning a row directly.
    ''' </summary>
    Private Sub nextRow()

        CurrRow = sheet.Rows(CurrRow.Index + 1)

    End Sub

    ''' <summary>
    ''' Records the cell's row, column and text so that buildExcelReport can write them once the
    ''' columns are sized.
    ''' </summary>
    Private Sub addHoldCell(cell As ExcelCell, value As String)

        Dim ht As New ReportHoldCell
        ht.RowIndex = cell.FirstRowIndex
        ht.ColumnIndex = cell.FirstColumIndex
        ht.Value = value

        holdCells.Add(ht)

    End Sub



#End Region

#Region "CSV Report"


    ''' <summary>
    ''' Writes a text file of comma-separated lines. Item reports get a header line of field names,
    ''' then one line per item in the same group, type and subtype order as the other formats, but
    ''' with no group or type heading lines. Plant care gets a header and one line per plant. An
    ''' existing file that cannot be deleted, or a file that cannot be created, shows a message and
    ''' ends the build.
    ''' </summary>
    Private Sub buildCsvReport()

        Dim s As String = ""
        If FileName = "" Then
            FileName = BasePath & "\" & generateHandle() & ".txt"
        End If

        Dim ex As Exception
        ' Deleting first, then CreateText, always starts from an empty file.
        If System.IO.File.Exists(FileName) Then
            Try
                System.IO.File.Delete(FileName)
            Catch ex
                MsgBox("Error overwriting existing file: " & ex.Message)
                Exit Sub
            End Try
        End If


        Try
            tw = System.IO.File.CreateText(FileName)
        Catch ex
            MsgBox("Error creating file:  " & ex.Message)
            Exit Sub
        End Try

        ' Plant care writes its own header line, while item reports write the field names first.
        If Settings.ReportType <> ReportType.PlantCare Then

            For Each rf As ReportField In Settings.Fields
                If s <> "" Then s &= ","
                s &= csvValue(rf.DisplayName)
            Next

            tw.WriteLine(s)

            For i As Integer = 1 To 5

                buildCsvReportGroup(i)

            Next

        Else

            buildCsvPlantCare()
        End If


        tw.Close()

    End Sub

    ''' <summary>
    ''' Uses the same ordering loops as the XPS and Excel group builders: types from 0 to the
    ''' group's largest, with type 1 split by subtype.
    ''' </summary>
    Private Sub buildCsvReportGroup(group As Integer)

        Dim hasGroupItems As Boolean

        For Each i As ReportItem In Items
            If i.GroupId = group Then
                hasGroupItems = True
            End If
        Next

        If hasGroupItems = False Then Exit Sub

        Dim maxItemType As Integer
        Dim maxSubtype As Integer

        For Each i As ReportItem In Items
            If i.GroupId = group Then
                If i.ItemType > maxItemType Then maxItemType = i.ItemType
                If i.SType > maxSubtype Then maxSubtype = i.SType
            End If
        Next

        For j As Integer = 0 To maxItemType

            ' Type 1 items are written one subtype at a time, in ascending SType order.
            If j = 1 Then
                For k As Integer = 0 To maxSubtype

                    For Each i As ReportItem In Items
                        If i.GroupId = group And i.ItemType = j And i.SType = k Then
                            writeCsvItem(i)
                        End If
                    Next

                Next

            Else

                For Each i As ReportItem In Items
                    If i.GroupId = group And i.ItemType = j Then
                        writeCsvItem(i)
                    End If
                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds one line from the item's fields in Settings.Fields order, passing each value through
    ''' csvValue.
    ''' </summary>
    Private Sub writeCsvItem(item As ReportItem)

        Dim s As String
        Dim s2 As String = ""

        For Each rf As ReportField In Settings.Fields
            Select Case rf.Type
                Case ReportFieldType.Quantity

                    Try
                        s = item.QuantityDescription
                    Catch ex As Exception
                        ' A Quantity that throws is written as the text 0, where the drawn formats
                        ' show Error.
                        s = 0
                    End Try
                Case ReportFieldType.Description
                    s = item.Description
                Case ReportFieldType.PartNumber
                    s = item.PartNumber
                Case ReportFieldType.ListPrice
                    s = convToMoney(item.ListPrice)
                Case ReportFieldType.DiscountRate
                    s = item.DiscountRate & "%"
                Case ReportFieldType.LaborRate
                    s = convToMoney(item.LaborRate)
                Case ReportFieldType.WholeSaleCost
                    s = convToMoney(item.WholesaleCost)
                Case ReportFieldType.SubTotal
                    s = convToMoney(item.SubTotalWithLabor)
                Case ReportFieldType.Total
                    s = convToMoney(item.TotalWithLabor)
            End Select
            ' Commas go only between values, so no line has a leading or trailing comma.
            If s2 <> "" Then s2 &= ","
            s2 &= csvValue(s)
        Next

        tw.WriteLine(s2)

    End Sub

    ''' <summary>
    ''' The header line and every plant line have the same twenty columns in the same order, ending
    ''' with the general notes and the image path. The climate zone column appears here, although
    ''' neither drawn layout shows it.
    ''' </summary>
    Private Sub buildCsvPlantCare()

        Dim s As String = csvLine(Settings.FieldLabels.CommonName, Settings.FieldLabels.BotanicalName, Settings.FieldLabels.ClimateZone, Settings.FieldLabels.PlantType, Settings.FieldLabels.SoilPreference, Settings.FieldLabels.Exposure, Settings.FieldLabels.WaterRequirement, Settings.FieldLabels.GrowthRate, Settings.FieldLabels.LifeSpan, Settings.FieldLabels.MatureHeight, Settings.FieldLabels.MatureDiameter, Settings.FieldLabels.FireResistance, Settings.FieldLabels.FoliageColor, Settings.FieldLabels.FallColor, Settings.FieldLabels.FlowerColor, Settings.FieldLabels.FlowerSize, Settings.FieldLabels.FlowerSeason, Settings.FieldLabels.Fragrance, Settings.FieldLabels.GeneralNotes, "Image")
        tw.WriteLine(s)

        For Each p As ReportPlant In PlantCareItems
            ' Line breaks in notes become the marker |CRLF|, so each plant stays on one line. Notes
            ' not shown leave their column empty, so the columns keep their places.
            s = csvLine(p.CommonName, p.BotanicalName, p.ClimateZone, p.PlantType, p.SoilPreference, p.Exposure, p.WaterRequirement, p.GrowthRate, p.LifeSpan, p.MatureHeight, p.MatureDiameter, p.FireResistance, p.FoliageColor, p.FallColor, p.FlowerColor, p.FlowerSize, p.FlowerSeason, p.Fragrance, If(Settings.ShowPlantCareGeneralNotes, (p.GeneralNotes & "").Replace(vbCrLf, "|CRLF|"), ""), p.ImagePath)
            tw.WriteLine(s)
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Makes the PDF from an XPS pass. It builds the XPS file, copies it on a worker thread to a
    ''' new generated name under BasePath, converts the copy to a PDF beside it, stamps the logo and
    ''' plant pictures onto the PDF pages, and finally points FileName at the PDF. The stamped
    ''' images use the inch rectangles from the XPS layout times 72, the number of PDF points per
    ''' inch.
    ''' </summary>
    Private Sub buildPDFReport()

        ' startXpsThread returns only after the XPS worker sets ReportCompleted or about 60
        ' seconds pass. The XPS file is written to FileName, or to a generated name under BasePath
        ' when FileName is empty. A failed or timed-out XPS pass ends the PDF build here.
        startXpsThread()
        If ReportFailed Then Exit Sub

        ' xpsFileName is assigned only after the XPS worker has finished. Only copyXpsFile and the
        ' converter use it.
        xpsFileName = BasePath & "\" & generateHandle() & ".xps"

        ' The PDF path is the copy's path with its extension replaced, so a copy named abc.xps
        ' under BasePath pairs with abc.pdf in the same folder.
        Dim pdfFileName = xpsFileName.Substring(0, xpsFileName.LastIndexOf(".")) & ".pdf"

        ' Reset so that the loop below waits for the copy rather than seeing the flag left by the
        ' XPS worker.
        ReportCompleted = False

        ' The copy runs on its own STA thread, and this thread polls for it just as it did for the
        ' XPS pass.
        rThread = New Thread(AddressOf copyXpsFile)
        rThread.ApartmentState = ApartmentState.STA
        rThread.Start()

        Dim i As Integer

        ' Polls every 500 ms. After 21 polls, about ten and a half seconds, the copy is marked
        ' failed and nothing is converted.
        Do While ReportCompleted = False
            i += 1
            Thread.Sleep(500)
            If i > 20 Then
                ReportFailed = True
                ReportCompleted = True
            End If
        Loop
        If ReportFailed Then Exit Sub


        ' Converts the copy. The next step opens pdfFileName, so the code expects the converter's
        ' output at that path.
        XpsConverter.Convert(xpsFileName)

        ' The PDF is opened for changes only when there is a logo to stamp or plant pictures were
        ' recorded. Otherwise the converted file stays as it is.
        If (CompanyInformation.ShowCompanyInformation And Not CompanyInformation.CompanyLogo = "") Or (Settings.ReportType = ReportType.PlantCare And plantCareImages.Count > 0) Then
            Try
                Dim doc As PdfDocument = PdfReader.Open(pdfFileName, PdfDocumentOpenMode.Modify)

                Dim page As PdfSharp.Pdf.PdfPage

                Dim gfx As PdfSharp.Drawing.XGraphics
                Dim xi As XImage

                ' The logo goes on the first page only, where the XPS layout left room for it.
                If CompanyInformation.ShowCompanyInformation And Not CompanyInformation.CompanyLogo = "" Then
                    page = doc.Pages(0)
                    gfx = XGraphics.FromPdfPage(page)
                    xi = XImage.FromFile(CompanyInformation.CompanyLogo)
                    ' clRect is in inches, and multiplying by 72 gives PDF points. A logo at (0.5,
                    ' 0.5) sized 1.5 by 0.75 lands at (36, 36) sized 108 by 54.
                    gfx.DrawImage(xi, clRect.X * 72, clRect.Y * 72, clRect.Width * 72, clRect.Height * 72)
                    gfx.Dispose()
                End If

                If Settings.ReportType = ReportType.PlantCare Then
                    For Each ri As ReportImage In plantCareImages
                        Try
                            ' ri.Page is one-based and the PDF page index is zero-based. A picture
                            ' whose page or file fails is skipped, and the remaining pictures are
                            ' still drawn.
                            page = doc.Pages(ri.Page - 1)
                            gfx = XGraphics.FromPdfPage(page)
                            xi = XImage.FromFile(ri.ImagePath)
                            gfx.DrawImage(xi, ri.ImageRect.X * 72, ri.ImageRect.Y * 72, ri.ImageRect.Width * 72, ri.ImageRect.Height * 72)
                            gfx.Dispose()

                        Catch ex As Exception
                        End Try
                    Next

                End If

                ' Saving writes the stamped pages over the converted file. Any exception outside
                ' the per-picture loop skips the save and leaves the PDF as converted.
                doc.Save(pdfFileName)

            Catch ex As Exception
            End Try

        End If


        ' CalculateReport opens or copies FileName, so this makes it handle the PDF rather than
        ' the XPS file.
        FileName = pdfFileName

    End Sub

    ''' <summary>
    ''' Copies the finished XPS file to xpsFileName. The two-argument File.Copy refuses to overwrite
    ''' an existing file. Only a successful copy sets ReportCompleted, so a failure reaches the
    ''' caller through its polling timeout.
    ''' </summary>
    Private Sub copyXpsFile()

        Try
            System.IO.File.Copy(FileName, xpsFileName)
            ReportCompleted = True
        Catch ex As Exception
        End Try

    End Sub

End Class
