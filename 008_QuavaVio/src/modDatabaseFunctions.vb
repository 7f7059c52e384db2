' Locates, creates, opens and upgrades the program's Access databases, then offers helpers that
' read and write through the shared connections. CheckDatabase builds any absent database from a
' shipped SQL script and opens a location dialog while one of the five data databases is still
' missing. InitDatabaseConnections then opens all six connections in enum order and, only when
' every one opened, runs updateDatabases to add the columns and table that older files lack. The
' remaining routines fill combo boxes, move images in and out of binary fields, read pricing rows,
' and keep window positions and calculator settings in the settings database, so they expect
' InitDatabaseConnections to have succeeded first.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media.Imaging

Imports System.IO
Imports System.Drawing.Imaging

Module modDatabaseFunctions
   ''' <summary>
   ''' Selects the file and shared connection a call targets; the first five live under
   ''' DatabaseLocation, while Settings is always opened from csApp.Path.
   ''' </summary>
   Public Enum CsDatabaseType
      Irrigation
      Landscape
      Lighting
      Drainage
      Misc
      Settings
   End Enum

   ''' <summary>
   ''' Set by initDbConnection when a 64-bit open fails with the missing-driver message; nothing
   ''' here clears it, so it stays True for the rest of the run.
   ''' </summary>
   Dim providerError64bit As Boolean
   ''' <summary>
   ''' Gathers failure text from initDbConnection calls; InitDatabaseConnections clears it before
   ''' opening and shows it in a single message box when a connection fails.
   ''' </summary>
   Dim errorMessage As String = ""

   ''' <summary>
   ''' Falls back to csApp.Path when the user setting is blank or only spaces, e.g. "  " trims to ""
   ''' and yields csApp.Path; any other value is returned untrimmed.
   ''' </summary>
   Public ReadOnly Property DatabaseLocation As String
      Get
         If My.Settings.DatabaseLocation.Trim = "" Then
            Return csApp.Path
         Else
            Return My.Settings.DatabaseLocation
         End If
      End Get
   End Property

   ''' <summary>
   ''' In a 32-bit process this returns True without looking at the registry; in a 64-bit process it
   ''' is True only when the ACE ODBC driver key can be opened.
   ''' </summary>
   Friend Function Is64bitDatabaseDriverInstalled() As Boolean
      Dim driverKey As RegistryKey

      Dim bHas64bitDriver As Boolean = True
      If Environment.Is64BitProcess Then
         ' We are running on 64bit .Net, make sure we have the 64bit data access engine
         Try
            ' Entry should be HKEY_LOCAL_MACHINE\SOFTWARE\ODBC\ODBCINST.INI\Microsoft Access Driver (*.mdb, *.accdb)
            ' Originally the 2010 distribuable redistributable was recommended to resolve the 64 bit issue.
            ' I have also seen other items left in the registry and that includes office updates from Outlook to Office365.  Maybe the drivers are still there???
            ' https://www.microsoft.com/en-us/download/details.aspx?id=13255
            driverKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ODBC\ODBCINST.INI\Microsoft Access Driver (*.mdb, *.accdb)", False)
         Catch ex As Exception
            MsgBox("Error checking Access database driver installation:  " & ex.Message)
            bHas64bitDriver = False
         End Try

         ' Also reached after a caught exception, when driverKey is still Nothing, so that case
         ' reports False too.
         If driverKey Is Nothing Then
            bHas64bitDriver = False
         Else
            ' We found the key, assume we have the 64 bit drivers
            bHas64bitDriver = True
            ' Only the key's presence matters, so it is closed at once without reading any values.
            driverKey.Close()
         End If
      End If
      Return bHas64bitDriver
   End Function

   ''' <summary>
   ''' Returns True when all five data databases exist, either at once or after the location dialog
   ''' reports none missing; False means the dialog closed with files still absent.
   ''' </summary>
   Friend Function CheckDatabase() As Boolean
      ' Databases not made yet are built from the SQL scripts the program ships in its data folder.
      For Each name As String In {"Irrigation", "Landscape", "Lighting", "Drainage", "Misc"}
         ' Each data database is built in DatabaseLocation, so a folder chosen by the user also
         ' receives fresh files when the scripts are present.
         buildDatabaseFromScript(DatabaseLocation, "IXRORIO " & name)
      Next
      ' The settings file is built in the executable's folder and the extra calculator database in
      ' its data subfolder; neither takes part in the missing-file check below.
      buildDatabaseFromScript(My.Application.Info.DirectoryPath, "IXRORIO Settings")
      buildDatabaseFromScript(My.Application.Info.DirectoryPath & "\data", "Irricalc")
      ' A DatabaseLocation folder that does not exist skips building, so all five files count as
      ' missing here and the dialog opens.
      Dim missingDatabases As Collection = getMissingDatabases(DatabaseLocation)
      If missingDatabases.Count = 0 Then
         Return True
      Else
         ' The dialog is told it was opened at startup and reports MissingDatabaseCount once the
         ' user closes it.
         Dim dbLocationForm As New CsDatabaseLocation
         dbLocationForm.InitiatedFromApplicationLoad = True
         dbLocationForm.ShowDialog()
         If dbLocationForm.MissingDatabaseCount = 0 Then Return True
      End If
      Return False
   End Function

   ''' <summary>
   ''' Builds folder\name.mdb when it does not exist and the program ships data\name.sql: the file
   ''' is created empty and the script's statements run through the connection. A folder that does
   ''' not exist is left to the location dialog.
   ''' </summary>
   Private Sub buildDatabaseFromScript(ByVal folder As String, ByVal name As String)
      ' Example: folder "C:\Db" and name "IXRORIO Misc" give "C:\Db\IXRORIO Misc.mdb", built from
      ' "IXRORIO Misc.sql" in the executable's data folder.
      Dim dbPath As String = folder & "\" & name & ".mdb"
      Dim scriptPath As String = My.Application.Info.DirectoryPath & "\data\" & name & ".sql"
      ' Or evaluates all three tests; any true one skips building, so an existing database is
      ' never overwritten.
      If File.Exists(dbPath) Or Not File.Exists(scriptPath) Or Not Directory.Exists(folder) Then Exit Sub
      File.Create(dbPath).Close()
      Dim conn As New ADODB.Connection
      ' The ACE provider is used whatever the process bitness, unlike initDbConnection, which
      ' picks by bitness.
      conn.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dbPath & ";Persist Security Info=False;")
      ' The whole script text goes to the provider in one Execute call.
      conn.Execute(File.ReadAllText(scriptPath))
      conn.Close()
   End Sub

   ''' <summary>
   ''' Returns the full paths of the five data databases absent from path; an empty collection means
   ''' all are present, and the settings and calculator files are not checked.
   ''' </summary>
   Friend Function getMissingDatabases(path) As Collection
      Dim missingList As New Collection
      If Not IO.File.Exists(path & "\IXRORIO Irrigation.mdb") Then missingList.Add(path & "\IXRORIO Irrigation.mdb")
      If Not IO.File.Exists(path & "\IXRORIO Landscape.mdb") Then missingList.Add(path & "\IXRORIO Landscape.mdb")
      If Not IO.File.Exists(path & "\IXRORIO Lighting.mdb") Then missingList.Add(path & "\IXRORIO Lighting.mdb")
      If Not IO.File.Exists(path & "\IXRORIO Drainage.mdb") Then missingList.Add(path & "\IXRORIO Drainage.mdb")
      If Not IO.File.Exists(path & "\IXRORIO Misc.mdb") Then missingList.Add(path & "\IXRORIO Misc.mdb")
      Return missingList
   End Function

   ''' <summary>
   ''' Opens the connections in enum order and stops at the first one that comes back Nothing, so
   ''' errorMessage then holds only that failure and the later connections stay Nothing.
   ''' </summary>
   Friend Function InitDatabaseConnections() As Boolean
      Dim result As Boolean = True
      setLog("begin database connection initialization", False)
      errorMessage = ""

      ' Clearing all six first means a failed re-run leaves no connection from an earlier run
      ' assigned.
      iConn = Nothing
      lConn = Nothing
      liConn = Nothing
      dConn = Nothing
      mConn = Nothing
      sConn = Nothing

      If result = True Then
         iConn = initDbConnection(CsDatabaseType.Irrigation)
         If iConn Is Nothing Then result = False
      End If

      If result = True Then
         lConn = initDbConnection(CsDatabaseType.Landscape)
         If lConn Is Nothing Then result = False
      End If

      If result = True Then
         liConn = initDbConnection(CsDatabaseType.Lighting)
         If liConn Is Nothing Then result = False
      End If

      If result = True Then
         dConn = initDbConnection(CsDatabaseType.Drainage)
         If dConn Is Nothing Then result = False
      End If

      If result = True Then
         mConn = initDbConnection(CsDatabaseType.Misc)
         If mConn Is Nothing Then result = False
      End If

      If result = True Then
         sConn = initDbConnection(CsDatabaseType.Settings)
         If sConn Is Nothing Then result = False
      End If

      ' updateDatabases uses iConn, lConn, liConn, dConn and sConn, so it runs only when every
      ' connection opened.
      If result = True Then
         Call updateDatabases()
      Else
         MsgBox(errorMessage, , "Error Connecting to IXRORIO Databases")
      End If

      Return result
   End Function

   ''' <summary>
   ''' Returns an open connection, or Nothing after appending the reason to errorMessage; every
   ''' failure is caught here rather than thrown to the caller.
   ''' </summary>
   Friend Function initDbConnection(ByVal dbType As CsDatabaseType) As ADODB.Connection

      Dim tConn As New ADODB.Connection
      Dim sPath As String
      Dim sConnString As String

      Select Case dbType
         Case CsDatabaseType.Irrigation
            sPath = DatabaseLocation & "\IXRORIO Irrigation.mdb"
         Case CsDatabaseType.Landscape
            sPath = DatabaseLocation & "\IXRORIO Landscape.mdb"
         Case CsDatabaseType.Lighting
            sPath = DatabaseLocation & "\IXRORIO Lighting.mdb"
         Case CsDatabaseType.Drainage
            sPath = DatabaseLocation & "\IXRORIO Drainage.mdb"
         Case CsDatabaseType.Misc
            sPath = DatabaseLocation & "\IXRORIO Misc.mdb"
         Case CsDatabaseType.Settings
            ' Settings is opened from csApp.Path, so changing DatabaseLocation never moves it.
            sPath = csApp.Path & "\IXRORIO Settings.mdb"
      End Select

      ' A 64-bit process uses the ACE provider; a 32-bit process uses Jet 4.0, which also gets an
      ' Admin user and an empty password appended below.
      If Environment.Is64BitProcess Then
         ' We are running on 64bit .Net, make sure we have the 64bit data access engine
         sConnString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source="
      Else
         sConnString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source="
      End If

      ' Example: a 64-bit process, DatabaseLocation "D:\Db" and Misc give
      ' "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=D:\Db\IXRORIO Misc.mdb;Persist Security
      ' Info=False;".
      sConnString = sConnString & sPath & ";Persist Security Info=False;"

      If Not Environment.Is64BitProcess Then
         sConnString = sConnString & "; User Id=Admin; Password="
      End If
      setLog("init connection: " & sConnString, False)

      Try
         ' A missing file is reported without any open attempt, with "File not found" as its
         ' description.
         If File.Exists(sPath) Then
            tConn = New ADODB.Connection
            tConn.Open(sConnString)
            setLog("connection opened: " & sPath, False)
         Else
            tConn = Nothing
            errorMessage &= "Error initializing connection to database:" & vbNewLine
            errorMessage &= "Error Description:  " & "File not found" & vbNewLine
            errorMessage &= "DB Location:  " & sPath & vbNewLine & vbNewLine
            setLog("connection failed: file does not exist " & sPath, False)
         End If
      Catch ex As Exception
         If Environment.Is64BitProcess Then
            ' This user should not run into this problem here anymore, but maybe they do
            tConn = Nothing
            errorMessage &= "Error initializing connection to database:" & vbNewLine
            errorMessage &= "Error Description:  " & ex.Message & vbNewLine
            errorMessage &= "DB Location:  " & sPath & vbNewLine & vbNewLine

            ' This message points to an absent 64-bit driver rather than a bad file, and it is the
            ' only case that sets providerError64bit.
            If ex.Message.Contains("Data source name not found and no default driver specified") Then
               providerError64bit = True
            End If
            setLog("64 bit connection failed: " & errorMessage, False)
         Else
            ' In a 32-bit process a failed provider open is retried through the ODBC Access driver
            ' on the same connection object before the error is recorded.
            Try
               tConn.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & sPath & ";Uid=Admin;Pwd=;")
            Catch exx As Exception
               ' Connection error 
               tConn = Nothing
               errorMessage &= "Error initializing connection to database:" & vbNewLine
               errorMessage &= "Error Description:  " & exx.Message & vbNewLine
               errorMessage &= "DB Location:  " & sPath & vbNewLine & vbNewLine
               setLog("secondary connection failed: " & errorMessage, False)
            End Try
         End If
      End Try

      Return tConn
   End Function

   ''' <summary>
   ''' Upgrades older databases by probing each table with a query that names the new column and
   ''' altering the table when the probe throws; each step logs and swallows its own errors, so one
   ''' failed upgrade never stops the rest or reaches the caller.
   ''' </summary>
   Friend Sub updateDatabases()
      ' This occurs with version 2.3.0 and 3.0.0  
      Try
         ' The probe fails when the Visible column is absent, which is the signal to add it; when
         ' the column exists the probe succeeds and nothing changes.
         iConn.Execute("SELECT TOP 1 * FROM ControlValves WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating ControlValves table:  " & ex.Message, False)

         Try
            ' YESNO is the Access Boolean type; if this ALTER also fails the table stays as it was
            ' and only a log line records it.
            iConn.Execute("ALTER TABLE ControlValves ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating irrigation table:  " & exx.Message, False)
         End Try
      End Try

      Try
         iConn.Execute("SELECT TOP 1 * FROM Backflows WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating Backflows table:  " & ex.Message, False)


         Try
            iConn.Execute("ALTER TABLE Backflows ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating Backflows table:  " & exx.Message, False)
         End Try
      End Try

      Try
         iConn.Execute("SELECT TOP 1 * FROM Controllers WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating Controllers table:  " & ex.Message, False)

         Try
            iConn.Execute("ALTER TABLE Controllers ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating Controllers table:  " & exx.Message, False)
         End Try
      End Try

      Try
         iConn.Execute("SELECT TOP 1 * FROM IsolationValves WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating IsolationValves table:  " & ex.Message, False)

         Try
            iConn.Execute("ALTER TABLE IsolationValves ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating IsolationValves table:  " & exx.Message, False)
         End Try
      End Try

      Try
         iConn.Execute("SELECT TOP 1 * FROM QuickCouplers WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating QuickCouplers table:  " & ex.Message, False)

         Try
            iConn.Execute("ALTER TABLE QuickCouplers ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating QuickCouplers table:  " & exx.Message, False)
         End Try
      End Try

      Try
         iConn.Execute("SELECT TOP 1 * FROM Accessories WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating Accessories table:  " & ex.Message, False)

         Try
            iConn.Execute("ALTER TABLE Accessories ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating Accessories table:  " & exx.Message, False)
         End Try
      End Try

      ' Landscape, lighting and drainage each hold their own Accessories table, so the same
      ' upgrade repeats on each connection; only the second log line names which database failed.
      Try
         lConn.Execute("SELECT TOP 1 * FROM Accessories WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating Accessories table:  " & ex.Message, False)

         Try
            lConn.Execute("ALTER TABLE Accessories ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating landscape Accessories table:  " & exx.Message, False)
         End Try
      End Try

      Try
         liConn.Execute("SELECT TOP 1 * FROM Accessories WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating Accessories table:  " & ex.Message, False)

         Try
            liConn.Execute("ALTER TABLE Accessories ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating lighting Accessories table:  " & exx.Message, False)
         End Try
      End Try

      Try
         dConn.Execute("SELECT TOP 1 * FROM Accessories WHERE Visible = TRUE")
      Catch ex As Exception   ' Update table
         setLog("Updating Accessories table:  " & ex.Message, False)

         Try
            dConn.Execute("ALTER TABLE Accessories ADD COLUMN Visible YESNO")
         Catch exx As Exception
            setLog("Error updating drainage Accessories table:  " & exx.Message, False)
         End Try
      End Try

      Try
         ' The settings table is created when the probe fails; a failed CREATE is dropped without
         ' a log entry.
         sConn.Execute("SELECT TOP 1 * FROM IrricalcSettings")
      Catch ex As Exception   ' Create table
         Try
            ' Name and Value are the columns SaveIrricalcSetting reads and writes, and Value holds
            ' at most 255 characters.
            sConn.Execute("CREATE TABLE IrricalcSettings ([ID] AUTOINCREMENT PRIMARY KEY, [Name] TEXT(100), [Value] TEXT(255))")
         Catch exx As Exception
         End Try
      End Try

   End Sub

   ''' <summary>
   ''' Wraps the pair in a ComboItem so the DisplayMember "Text" and ValueMember "Value" set by the
   ''' fillers below bind to it.
   ''' </summary>
   Friend Sub addComboItem(ByRef cmbControl As ComboBox, ByVal text As String, ByVal value As Object)
      Dim sItem As New ComboItem
      sItem.Text = text
      sItem.Value = value
      cmbControl.Items.Add(sItem)
   End Sub

   ''' <summary>
   ''' Type 1 reads the irrigation database and any other value reads landscape; a leading "N/A"
   ''' item with an empty value comes first, and all items are appended to any already in the list.
   ''' </summary>
   Public Sub setTiedAssembliesCombobox(ByRef cmbBox As System.Windows.Forms.ComboBox, ByVal type As Integer)
      Dim recSet As New ADODB.Recordset
      Dim sSQL As String

      sSQL = "SELECT * FROM TiedAssemblies ORDER BY Description ASC"
      If type = 1 Then
         ' Cursor type 0 and lock type 1 give a forward-only, read-only pass, enough to walk the
         ' rows once.
         Call recSet.Open(sSQL, iConn, 0, 1)
      Else
         Call recSet.Open(sSQL, lConn, 0, 1)
      End If

      cmbBox.DisplayMember = "Text"
      cmbBox.ValueMember = "Value"
      Call addComboItem(cmbBox, "N/A", "")
      While (recSet.EOF = False)
         Call addComboItem(cmbBox, recSet.Fields("Description").Value, recSet.Fields("Key").Value)
         recSet.MoveNext()
      End While
      recSet.Close()
   End Sub
   ''' <summary>
   ''' Follows the tied-assembly filler, listing Suppliers by Name with each row's Key as the item
   ''' value; type 1 means irrigation, anything else landscape.
   ''' </summary>
   Public Sub setSuppliersCombobox(ByRef cmbBox As System.Windows.Forms.ComboBox, ByVal type As Integer)
      Dim recSet As New ADODB.Recordset
      Dim sSQL As String

      sSQL = "SELECT * FROM Suppliers ORDER BY Name ASC"
      If type = 1 Then
         Call recSet.Open(sSQL, iConn, 0, 1)
      Else
         Call recSet.Open(sSQL, lConn, 0, 1)
      End If

      cmbBox.DisplayMember = "Text"
      cmbBox.ValueMember = "Value"
      Call addComboItem(cmbBox, "N/A", "")
      While (recSet.EOF = False)
         Call addComboItem(cmbBox, recSet.Fields("Name").Value, recSet.Fields("Key").Value)
         recSet.MoveNext()
      End While

      recSet.Close()
   End Sub
   ''' <summary>
   ''' Writes the image into a binary field by saving it to a randomly named temp file under
   ''' csApp.Path\temp and appending that file in 32768-byte chunks; a Nothing image leaves the
   ''' field untouched.
   ''' </summary>
   Public Sub saveImage(ByVal sImage As Bitmap, ByRef imageField As ADODB.Field)
      Dim fileLocation As String = csApp.Path & "\temp\temp-" & generateRandomString(12) & ".bmp"

      Dim fs As FileStream
      Dim br As BinaryReader
      Dim fileBytes() As Byte

      Dim chunkSize As Integer = 32768

      If sImage Is Nothing Then
         Exit Sub
      End If

      Try
         ' The data is PNG-encoded whatever the file extension says; a save failure shows the
         ' message and leaves the field unchanged.
         sImage.Save(fileLocation, System.Drawing.Imaging.ImageFormat.Png)
      Catch ex As Exception
         MsgBox(ex.Message)
         Exit Sub
      End Try

      fs = New FileStream(fileLocation, FileMode.Open, FileAccess.Read)
      br = New BinaryReader(fs)
      fileBytes = br.ReadBytes(chunkSize)

      ' ReadBytes returns an empty array at end of file, which ends the loop; e.g. a 70000-byte
      ' file goes in as 32768, 32768 and 4464 bytes.
      Do While fileBytes.Length > 0
         imageField.AppendChunk(fileBytes)
         fileBytes = br.ReadBytes(chunkSize)
      Loop

      br.Close()
      fs.Close()
   End Sub

   ''' <summary>
   ''' Reads the whole field with one GetChunk into a temp file and loads a Bitmap from it; an empty
   ''' field or any error returns Nothing.
   ''' </summary>
   Public Function loadImage(ByRef imageField As ADODB.Field) As Bitmap
      Dim fileLocation As String = csApp.Path & "\temp\temp-" & generateRandomString(12) & ".bmp"

      Dim fs As FileStream
      Dim fileBytes() As Byte

      Dim chunkSize As Integer = 32768
      Dim newImage As Bitmap

      If imageField.ActualSize = 0 Then
         Return Nothing
      End If

      Try
         fs = New FileStream(fileLocation, FileMode.OpenOrCreate, FileAccess.Write)
         fileBytes = imageField.GetChunk(imageField.ActualSize)
         fs.Write(fileBytes, 0, fileBytes.Length)
         fs.Close()
         ' Image.FromFile keeps the temp file locked until the returned image is disposed.
         newImage = System.Drawing.Bitmap.FromFile(fileLocation)
         Return newImage
      Catch ex As Exception
         Return Nothing
      End Try
   End Function

   ''' <summary>
   ''' PNG-encodes a WPF image in memory and appends the bytes as one chunk; a failure before
   ''' AppendChunk exits quietly and leaves the field unchanged.
   ''' </summary>
   Public Sub saveImageToField(sImage As BitmapImage, ByRef imageField As ADODB.Field)
      Dim encoder As PngBitmapEncoder = New PngBitmapEncoder()
      Dim memoryStream As MemoryStream = New MemoryStream()

      Try
         encoder.Frames.Add(BitmapFrame.Create(CType(sImage, BitmapSource)))
         encoder.Save(memoryStream)

         imageField.AppendChunk(memoryStream.ToArray)
      Catch ex As Exception
         Exit Sub
      End Try
   End Sub

   ''' <summary>
   ''' Stores a GDI+ Bitmap as JPEG bytes in one chunk, so the two overloads write different
   ''' formats; failures exit quietly.
   ''' </summary>
   Public Sub saveImageToField(sImage As Bitmap, ByRef imageField As ADODB.Field)
      Dim encoder As PngBitmapEncoder = New PngBitmapEncoder()
      Dim memoryStream As MemoryStream = New MemoryStream()
      Dim bytes As Byte()

      Try
         sImage.Save(memoryStream, ImageFormat.Jpeg)
         bytes = memoryStream.ToArray

         imageField.AppendChunk(bytes)
      Catch ex As Exception
         Exit Sub
      End Try
   End Sub

   ''' <summary>
   ''' Image.FromStream detects the format, so this reads bytes written by either saveImageToField
   ''' overload; on any error imgResult is never assigned and Nothing is returned.
   ''' </summary>
   Public Function loadImageFromField(ByRef imageField As ADODB.Field) As Bitmap
      Dim imgResult As Bitmap
      Dim recBytes As Byte()

      Dim memoryStream As New MemoryStream

      Try
         recBytes = imageField.GetChunk(imageField.ActualSize)
         ' The stream is kept and not disposed, because a GDI+ image built from a stream needs
         ' that stream open for as long as the image is used.
         memoryStream = New MemoryStream(recBytes)
         imgResult = Image.FromStream(memoryStream)
      Catch ex As Exception
      End Try

      Return imgResult
   End Function

   ''' <summary>
   ''' Builds a WPF image from the field bytes; properties set between BeginInit and EndInit take
   ''' effect together, and any failure returns Nothing.
   ''' </summary>
   Public Function loadBitmapImageFromField(ByRef imageField As ADODB.Field) As BitmapImage
      ' Bitmap image is used ot support database upgrading
      Dim imgResult As BitmapImage
      Dim recBytes As Byte()

      Dim memoryStream As New MemoryStream

      Try
         recBytes = imageField.GetChunk(imageField.ActualSize)
         memoryStream = New MemoryStream(recBytes)

         imgResult = New BitmapImage()
         imgResult.BeginInit()
         imgResult.UriSource = Nothing
         imgResult.StreamSource = memoryStream
         imgResult.EndInit()
      Catch ex As Exception
         imgResult = Nothing
      End Try

      Return imgResult
   End Function

   ''' <summary>
   ''' Looks up one row by Key and copies its price, discount, labor rate and part number into a new
   ''' CsPricing; a missing row or any error returns that object with only the fields set before the
   ''' failure.
   ''' </summary>
   Friend Function getPricingFromTable(ByVal recordKey As String, ByVal tableName As String, ByVal databaseType As CsDatabaseType) As CsPricing
      Dim rSet As New ADODB.Recordset
      Dim sSQL As String
      Dim priceSet As New CsPricing

      Try
         ' Single quotes in the key are doubled, e.g. key 12'X becomes '12''X', so the literal
         ' stays intact; tableName is inserted as given.
         sSQL = "SELECT * FROM " & tableName & " WHERE Key = '" & Replace(recordKey, "'", "''") & "'"

         ' Misc and Settings have no case here, so rSet stays closed, reading EOF throws, and the
         ' outer Catch returns the empty CsPricing.
         Select Case databaseType
            Case CsDatabaseType.Irrigation : Call rSet.Open(sSQL, iConn, 0, 1)
            Case CsDatabaseType.Landscape : Call rSet.Open(sSQL, lConn, 0, 1)
            Case CsDatabaseType.Lighting : Call rSet.Open(sSQL, liConn, 0, 1)
            Case CsDatabaseType.Drainage : Call rSet.Open(sSQL, dConn, 0, 1)
         End Select

         If Not rSet.EOF And Not rSet.BOF Then
            priceSet.ListPrice = rSet.Fields("ListPrice").Value
            priceSet.DiscountRate = rSet.Fields("DiscountRate").Value
            priceSet.LaborRate = rSet.Fields("LaborRate").Value
            priceSet.PartNumber = rSet.Fields("PartNumber").Value

            ' TiedAssembly is optional: a table without that column throws here and only that
            ' field is skipped.
            Try
               priceSet.TiedAssembly = rSet.Fields("TiedAssembly").Value
            Catch ex As Exception
               ' No TiedAssembly for this entry 
            End Try
         End If
      Catch ex As Exception
      End Try

      ' State 0 means closed, which covers lookups that never opened the recordset.
      If rSet.State <> 0 Then rSet.Close()

      Return priceSet
   End Function

   ''' <summary>
   ''' Restores a WinForms form from the FormSettings row named by its type, whose Value reads
   ''' left,top,width,height,state; with no row the form stays as it is, and an empty Value places
   ''' it at the top-right corner of csApp.tbTools.
   ''' </summary>
   Public Sub LoadFormSettings(ByRef openForm As System.Windows.Forms.Form)
      Dim recSet As New ADODB.Recordset
      Dim sSQL As String
      Dim settingValue As String

      sSQL = "SELECT * FROM FormSettings WHERE Name = '" & openForm.GetType.Name & "'"

      Call recSet.Open(sSQL, sConn, 0, 1)
      If Not recSet.EOF And Not recSet.BOF Then
         Try

            ' A minimized form is restored first, so the position and size below apply to its
            ' normal bounds.
            If openForm.WindowState = FormWindowState.Minimized Then openForm.WindowState = FormWindowState.Normal

            settingValue = recSet.Fields("Value").Value
            If settingValue <> "" Then
               Dim vals As String() = settingValue.Split(",")

               ' Only a five-part value is applied; any other count is ignored, and a non-numeric
               ' part throws into the silent Catch while the parts already set stay applied.
               If vals.Length = 5 Then
                  Try
                     ' Can add exceptions for specific forms here
                     openForm.Left = vals(0)
                     openForm.Top = vals(1)
                     openForm.Left = vals(0)
                     openForm.Top = vals(1)

                     ' Size is restored only for sizable borders, so fixed-size forms keep their
                     ' designed size.
                     If openForm.FormBorderStyle = FormBorderStyle.Sizable Or openForm.FormBorderStyle = FormBorderStyle.SizableToolWindow Then
                        openForm.Width = vals(2)
                        openForm.Height = vals(3)
                        openForm.Width = vals(2)
                        openForm.Height = vals(3)
                        openForm.AutoSize = False
                     End If

                     ' The state part is converted straight to FormWindowState, so the 2 that
                     ' SaveFormSettings stores for a maximized window reopens it maximized; other
                     ' forms always open Normal.
                     If openForm.GetType.Name = "CsApplication" Then
                        ' Set the form's windows state before showing it
                        openForm.WindowState = vals(4)
                     Else
                        openForm.WindowState = FormWindowState.Normal
                     End If

                     openForm.SizeGripStyle = SizeGripStyle.Show
                     System.Windows.Forms.Application.DoEvents()
                     ' After pending messages are processed, forms other than CsApplication are
                     ' pulled back inside their screen's working area; e.g. a 600-wide form at
                     ' Left 1500 on a 1920-wide area has Right 2100, so Left becomes 1320.
                     If openForm.GetType.Name <> "CsApplication" Then
                        Dim nearestScreen As Screen = System.Windows.Forms.Screen.FromControl(openForm)
                        If Not nearestScreen Is Nothing Then
                           If openForm.Left < nearestScreen.WorkingArea.Left Then openForm.Left = nearestScreen.WorkingArea.Left
                           If openForm.Right > nearestScreen.WorkingArea.Right Then openForm.Left = nearestScreen.WorkingArea.Right - openForm.Width
                           If openForm.Top < nearestScreen.WorkingArea.Top Then openForm.Top = nearestScreen.WorkingArea.Top
                           If openForm.Bottom > nearestScreen.WorkingArea.Bottom Then openForm.Top = nearestScreen.WorkingArea.Bottom - openForm.Height
                        End If
                     End If
                  Catch ex As Exception

                  End Try
               End If
            Else
               ' PointToScreen of (ActualWidth, 0) gives the toolbar's top-right corner in screen
               ' coordinates.
               Dim tbLoc As System.Windows.Point = csApp.tbTools.PointToScreen(New System.Windows.Point(csApp.tbTools.ActualWidth, 0))

               openForm.Left = tbLoc.X
               openForm.Top = tbLoc.Y
            End If

         Catch ex As Exception
            MsgBox("Error Loading Form Settings:  " & ex.Message)
         End Try
      End If
      recSet.Close()
   End Sub

   ''' <summary>
   ''' WPF counterpart of the loader above with the same row format and rules, except that only
   ''' CanResize windows get their size back and clamping applies to every window, CsApplication
   ''' included.
   ''' </summary>
   Public Sub LoadFormSettings(ByRef openForm As System.Windows.Window)
      Dim recSet As New ADODB.Recordset
      Dim sSQL As String
      Dim settingValue As String

      sSQL = "SELECT * FROM FormSettings WHERE Name = '" & openForm.GetType.Name & "'"

      Call recSet.Open(sSQL, sConn, 0, 1)
      If Not recSet.EOF And Not recSet.BOF Then
         Try

            If openForm.WindowState = WindowState.Minimized Then openForm.WindowState = WindowState.Normal

            settingValue = recSet.Fields("Value").Value
            If settingValue <> "" Then
               Dim vals As String() = settingValue.Split(",")

               If vals.Length = 5 Then
                  Try
                     ' Can add exceptions for specific forms here
                     openForm.Left = vals(0)
                     openForm.Top = vals(1)
                     openForm.Left = vals(0)
                     openForm.Top = vals(1)

                     If openForm.ResizeMode = ResizeMode.CanResize Then
                        openForm.Width = vals(2)
                        openForm.Height = vals(3)
                        openForm.Width = vals(2)
                        openForm.Height = vals(3)
                     End If

                     If openForm.GetType.Name = "CsApplication" Then
                        ' Set the form's windows state before showing it
                        openForm.WindowState = vals(4)
                     Else
                        openForm.WindowState = WindowState.Normal
                     End If

                     ' If the form's left edge is lost, then draw it so the user can find it
                     Dim nearestScreen As Screen = Screen.FromRectangle(New System.Drawing.Rectangle(openForm.Left, openForm.Top, openForm.Width, openForm.Height))
                     ' The bounds become a whole-number rectangle to pick the screen, and Left +
                     ' Width and Top + Height take the place of the Right and Bottom a WPF window
                     ' lacks.
                     If Not nearestScreen Is Nothing Then
                        If openForm.Left < nearestScreen.WorkingArea.Left Then openForm.Left = nearestScreen.WorkingArea.Left
                        If openForm.Left + openForm.Width > nearestScreen.WorkingArea.Right Then openForm.Left = nearestScreen.WorkingArea.Right - openForm.Width
                        If openForm.Top < nearestScreen.WorkingArea.Top Then openForm.Top = nearestScreen.WorkingArea.Top
                        If openForm.Top + openForm.Height > nearestScreen.WorkingArea.Bottom Then openForm.Top = nearestScreen.WorkingArea.Bottom - openForm.Height
                     End If
                  Catch ex As Exception

                  End Try
               End If
            Else
               Dim tbRightUp As System.Windows.Point = csApp.tbTools.PointToScreen(New System.Windows.Point(csApp.tbTools.ActualWidth, 0))
               openForm.Left = tbRightUp.X
               openForm.Top = tbRightUp.Y
            End If

         Catch ex As Exception
            MsgBox("Error Loading Form Settings:  " & ex.Message)
         End Try
      End If
      recSet.Close()
   End Sub

   ' saves the current form location.
   Public Sub SaveFormSettings(ByRef openForm As System.Windows.Forms.Form)
      ' Opens a keyset cursor with optimistic locking (1, 3) so the row can be added or edited in
      ' place, then stores left,top,width,height,state under the form's type name.
      Dim recSet As New ADODB.Recordset
      Dim sSQL As String
      Dim settingValue As String
      Dim maximizedCheck As Integer

      sSQL = "SELECT * FROM FormSettings WHERE Name = '" & openForm.GetType.Name & "'"

      Call recSet.Open(sSQL, sConn, 1, 3)
      Try
         ' The window is set to Normal before its bounds are read, so a maximized form records its
         ' restored bounds; the state part is 2 for maximized and 0 otherwise, e.g.
         ' "100,50,800,600,2".
         If openForm.WindowState = FormWindowState.Minimized Then
            openForm.WindowState = FormWindowState.Normal
            maximizedCheck = 0
         ElseIf openForm.WindowState = FormWindowState.Maximized Then
            openForm.WindowState = FormWindowState.Normal
            maximizedCheck = 2
         End If

         settingValue = openForm.Left & "," & openForm.Top & "," & openForm.Width & "," & openForm.Height & "," & maximizedCheck
         ' EOF and BOF together mean no row exists yet, so a new one is added with the type name
         ' as Name.
         If recSet.EOF And recSet.BOF Then
            recSet.AddNew()
            recSet.Fields("Name").Value = openForm.GetType.Name
         End If

         recSet.Fields("Value").Value = settingValue
         recSet.Update()

         ' Only CsApplication is maximized again after saving; other forms stay Normal.
         If openForm.GetType.Name = "CsApplication" And maximizedCheck = 2 Then
            openForm.WindowState = FormWindowState.Maximized
         End If
      Catch ex As Exception
         MsgBox("Error Saving Form Settings:  " & ex.Message)
      End Try
      recSet.Close()
   End Sub

   ''' <summary>
   ''' Same steps as the WinForms saver for a WPF Window, writing the same value format so both
   ''' LoadFormSettings overloads read it alike.
   ''' </summary>
   Public Sub SaveFormSettings(ByRef openForm As System.Windows.Window)
      Dim recSet As New ADODB.Recordset
      Dim sSQL As String
      Dim settingValue As String
      Dim maximizedCheck As Integer

      sSQL = "SELECT * FROM FormSettings WHERE Name = '" & openForm.GetType.Name & "'"

      Call recSet.Open(sSQL, sConn, 1, 3)
      Try
         If openForm.WindowState = WindowState.Minimized Then
            openForm.WindowState = WindowState.Normal
            maximizedCheck = 0
         ElseIf openForm.WindowState = WindowState.Maximized Then
            openForm.WindowState = WindowState.Normal
            maximizedCheck = 2
         End If

         settingValue = openForm.Left & "," & openForm.Top & "," & openForm.Width & "," & openForm.Height & "," & maximizedCheck
         If recSet.EOF And recSet.BOF Then
            recSet.AddNew()
            recSet.Fields("Name").Value = openForm.GetType.Name
         End If

         recSet.Fields("Value").Value = settingValue
         recSet.Update()

         If openForm.GetType.Name = "CsApplication" And maximizedCheck = 2 Then
            openForm.WindowState = WindowState.Maximized
         End If
      Catch ex As Exception
         MsgBox("Error Saving Form Settings:  " & ex.Message)
      End Try
      recSet.Close()
   End Sub

   ''' <summary>
   ''' Adds or updates the row whose Name equals key. The Value column is TEXT(255), so value is
   ''' stored as text and must fit in 255 characters. The value is also set under the calculator's
   ''' registry key, which is where the hosted calculator reads it (IcSettings.Load).
   ''' </summary>
   Friend Function SaveIrricalcSetting(ByVal key As String, ByVal value As Object) As Boolean
      Dim recSet As New ADODB.Recordset
      Dim sSQL As String

      sSQL = "SELECT * FROM IrricalcSettings WHERE Name = '" & Replace(key, "'", "''") & "'"

      Call recSet.Open(sSQL, sConn, 1, 3)
      Try
         ' The registry write comes first; if it throws, the database row is left untouched, the
         ' message box shows the key, and the function returns False.
         Using irricalcKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Northwind Works\Irricalc 4")
            irricalcKey.SetValue(key, value)
         End Using
         ' EOF and BOF together mean the key has no row yet, so one is added before Value is set.
         If recSet.EOF And recSet.BOF Then
            recSet.AddNew()
            recSet.Fields("Name").Value = key
         End If

         recSet.Fields("Value").Value = value
         recSet.Update()
         recSet.Close()
         ' True is returned only after both the registry value and the row were written.
         SaveIrricalcSetting = True
      Catch ex As Exception
         MsgBox("Error Saving Irricalc Setting (" & key & "):  " & ex.Message)
      End Try
   End Function

End Module
