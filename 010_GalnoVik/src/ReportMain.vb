''' <summary>
''' Builds a report from hard-coded values when the form loads. It fills a new document's company
''' and project details, sets the report type and column fields, adds line items and then calculates
''' the report. The type and fields live on the shared Settings object rather than on the document.
''' They therefore stay in place for any later report that reads Settings.
''' </summary>
Public Class ReportMain

    Private Sub ReportMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        runReport()
    End Sub

    Private Sub runReport()
        Dim rd As New ReportDocument
        rd.CompanyInformation.ShowCompanyInformation = True
        rd.CompanyInformation.CompanyLogo = "C:\Users\reportuser\Documents\Sample Design Logo.bmp"
        rd.CompanyInformation.CompanyName = "Sample Design LLC"
        rd.CompanyInformation.Address = "100 Example Blvd"
        rd.CompanyInformation.City = "Sampletown"
        rd.CompanyInformation.State = "TX"
        rd.CompanyInformation.Zip = "12345"

        ' Because Settings is shared, each call to runReport also adds another six fields to the
        ' same list, on top of any already there.
        Settings.ReportType = ReportType.Takeoff

        ' Fields go into the list in the order they are added, with quantity first and total last.
        Settings.Fields.Add(New ReportField(ReportFieldType.Quantity))
        Settings.Fields.Add(New ReportField(ReportFieldType.Description))
        Settings.Fields.Add(New ReportField(ReportFieldType.PartNumber))
        Settings.Fields.Add(New ReportField(ReportFieldType.ListPrice))
        Settings.Fields.Add(New ReportField(ReportFieldType.SubTotal))
        Settings.Fields.Add(New ReportField(ReportFieldType.Total))

        rd.ProjectInformation.SiteJobNumber = "123456"
        rd.ProjectInformation.SiteName = "Smith Residence"
        rd.ProjectInformation.SiteAddress = "123 Somewhere St."
        rd.ProjectInformation.SiteCity = "Anywhere"
        rd.ProjectInformation.SiteState = "TX"
        rd.ProjectInformation.SiteZip = "77123"
        rd.ProjectInformation.ProjectContactName = "Sample Design, LLP"
        rd.ProjectInformation.ProjectAddress = "100 Example Blvd."
        rd.ProjectInformation.ProjectCity = "Sampletown"
        rd.ProjectInformation.ProjectState = "TX"
        rd.ProjectInformation.ProjectZip = "12345"
        rd.ProjectInformation.ProjectPhone = "555-010-0000"
        rd.ProjectInformation.ProjectEmail = "sales@sampledesign.example"

        ' Each item sets only its group, type, quantity and description. ListPrice, DiscountRate
        ' and LaborRate stay 0, so every item's totals come to 0 (1 × 0).
        Dim newItem As New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "RainBird PRS BR549"
        rd.Items.Add(newItem)


        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "T"
        rd.Items.Add(newItem)

        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "A"
        rd.Items.Add(newItem)

        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "J"
        rd.Items.Add(newItem)

        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "JS"
        rd.Items.Add(newItem)

        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "JD"
        rd.Items.Add(newItem)

        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "1"
        rd.Items.Add(newItem)

        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "0"
        rd.Items.Add(newItem)

        newItem = New ReportItem
        newItem.GroupId = 1
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "RainBird YadaYada"
        rd.Items.Add(newItem)


        ' This is the only item in group 2, while the nine items before it share group 1.
        newItem = New ReportItem
        newItem.GroupId = 2
        newItem.ItemType = 1
        newItem.Quantity = 1
        newItem.Description = "Testing"
        rd.Items.Add(newItem)

        ' Called last, once the company details, settings and all ten items are in place.
        rd.CalculateReport()
    End Sub

 End Class
