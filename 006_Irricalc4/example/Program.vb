''' <summary>
''' Hosts the irrigation calculator the way the main program does: creates IcApplication, gives it
''' the paths and the database connection, and shows a project window with a few project values.
''' The database (data\Irricalc.mdb) is built from the shipped data\Irricalc.sql on the first run.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        Dim app As New Irricalc_4.IcApplication
        app.ApplicationPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        app.TempFilePath = IO.Path.GetTempPath().TrimEnd("\"c, "/"c)

        Dim dbFile As String = IO.Path.Combine(app.ApplicationPath, "data", "Irricalc.mdb")
        Dim isNew As Boolean = Not IO.File.Exists(dbFile)
        If isNew Then IO.File.WriteAllBytes(dbFile, {})
        Dim conn As New ADODB.Connection
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & dbFile & "; User Id=Admin; Password=")
        If isNew Then conn.Execute(IO.File.ReadAllText(IO.Path.Combine(app.ApplicationPath, "data", "Irricalc.sql")))
        app.DatabaseConnection = conn

        Dim project As New Irricalc_4.IcProject With {.JobNumber = "2024-017", .SiteName = "Riverside Park",
            .SiteAddress = "100 River Road", .SiteCity = "Fairview", .SiteState = "CA", .SiteZip = "95000",
            .ContactName = "Dana Lee", .ContactPhone = "555-0100"}
        Application.Run(project)
    End Sub
End Module
