Imports System.IO
Imports System.Reflection
Imports QuavaVio

''' <summary>
''' Start-up's database step (CheckDatabase): each missing .mdb is built from the program's
''' data\*.sql through the ADODB stand-in, then none of the five product databases is missing.
''' CheckDatabase itself can't run here (its DatabaseLocation reads modMain.csApp, a WPF window),
''' so its two steps run as it calls them, on a fresh folder (test.runsettings sets MONO_IOMAP=all).
''' </summary>
Public Class DatabaseStartTests
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "qv-" & Guid.NewGuid.ToString("N"))

    Private Sub build(name As String)
        GetType(modDatabaseFunctions).GetMethod("buildDatabaseFromScript", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {folder, name})
    End Sub

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    <Fact>
    Public Sub ShippedScripts_BuildTheSixDatabases()
        Assert.Equal(5, modDatabaseFunctions.getMissingDatabases(folder).Count)
        For Each name As String In {"Irrigation", "Landscape", "Lighting", "Drainage", "Misc", "Settings"}
            build("IXRORIO " & name)
            Assert.True(New FileInfo(Path.Combine(folder, "IXRORIO " & name & ".mdb")).Length > 0, name)
        Next
        Assert.Equal(0, modDatabaseFunctions.getMissingDatabases(folder).Count)
    End Sub

    ''' <summary>Picking a sprinkler (CsSprinkler.LoadRecord) reads its precipitation profile.</summary>
    <Fact>
    Public Sub IrrigationScript_GivesEachSprinklerItsDistribution()
        build("IXRORIO Irrigation")
        Dim conn As New ADODB.Connection
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Path.Combine(folder, "IXRORIO Irrigation.mdb"))
        Dim sprinklers As ADODB.Recordset = conn.Execute("SELECT [Key] FROM Sprinklers")
        Do While Not sprinklers.EOF
            Dim rs As ADODB.Recordset = modParameterQuery.OpenQuery(conn, "SELECT Distance, PrecipRate FROM SprinklerDistribution WHERE SprinklerKey = ? ORDER BY Distance ASC", sprinklers("Key").Value)
            Assert.False(rs.EOF, sprinklers("Key").Value)
            sprinklers.MoveNext()
        Loop
        conn.Close()
    End Sub

    ''' <summary>
    ''' The estimate's tied-assembly cache (CsReportWorker.taCache) and Auto Symbol Label's cache
    ''' (CsAutoSymbolLabel.slCache) hold rows of all four product databases by Key alone.
    ''' </summary>
    <Fact>
    Public Sub ProductScripts_GiveCachedRowsKeysUniqueAcrossDatabases()
        Dim seen As New HashSet(Of String)
        For Each spec As String In {"Irrigation:TiedAssemblies,Sprinklers,Backflows,ControlValves,Filters,Controllers,IsolationValves,QuickCouplers,Accessories",
                                    "Landscape:TiedAssemblies,Plants,Accessories", "Lighting:TiedAssemblies,Fixtures,Transformers,Accessories", "Drainage:TiedAssemblies,Equipment,Accessories"}
            Dim name As String = spec.Split(":"c)(0)
            build("IXRORIO " & name)
            Dim conn As New ADODB.Connection
            conn.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Path.Combine(folder, "IXRORIO " & name & ".mdb"))
            For Each table As String In spec.Split(":"c)(1).Split(","c)
                Dim rs As ADODB.Recordset = conn.Execute("SELECT [Key] FROM " & table)
                Do While Not rs.EOF
                    Assert.True(seen.Add(rs("Key").Value), name & " " & table & " " & rs("Key").Value)
                    rs.MoveNext()
                Loop
            Next
            conn.Close()
        Next
    End Sub

    <Fact>
    Public Sub ExistingDatabase_IsLeftAsItIs()
        Dim file As String = Path.Combine(folder, "IXRORIO Misc.mdb")
        IO.File.WriteAllText(file, "user data")
        build("IXRORIO Misc")
        Assert.Equal("user data", IO.File.ReadAllText(file))
    End Sub

End Class
