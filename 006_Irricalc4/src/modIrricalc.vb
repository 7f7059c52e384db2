' Holds the application-wide state and helper routines that the Irricalc forms share. The shared
' fields (host interface, paths, the open ADO connection, unit and flow options) are set by other
' code and read here, for example by DatabaseType and the image helpers. Connections to the
' bundled Access database come from GetDatabaseConnection. Images move between ADO binary fields
' and Bitmaps through uniquely named files under appPath\temp, with generateRandomString supplying
' the names. Form size and position are stored in the registry under the form's type name:
' saveForm writes them, and loadForm reads them back through LoadIrricalcSetting before showing
' the form.
Imports ADODB
Imports System.IO

Module modIrricalc

    ' application type
    Friend App As IcApplication   ' This is an interface to RainCAD or the IXRORIO Software

    ' directories
    Friend appPath As String ' This is the application path to let us know where our resources are
    Friend tempPath As String

    ' current project
    Friend conn As Connection
    ''' <summary>
    ''' The other members of this module never read rDbPath, onTop or projectNumber.
    ''' </summary>
    Friend rDbPath As String
    Friend onTop As Boolean
    Friend projectNumber As Integer ' only used for IXRORIO projects

    ' data
    Friend infiltrationTable(13, 4) As Double

    ' options
    Friend unitM As IcUnitType = IcUnitType.English
    ''' <summary>
    ''' The default flow units are gallons per minute for izFlowType and gallons per hour for
    ''' dzFlowType and eFlowType.
    ''' </summary>
    Friend izFlowType As IcFlowType = IcFlowType.GPM
    Friend dzFlowType As IcFlowType = IcFlowType.GPH
    Friend eFlowType As IcFlowType = IcFlowType.GPH

    ' database
    Public Enum IcDatabaseType As Integer
        MSSQL = 0
        Access = 1
        Sqlite = 2
    End Enum

    ''' <summary>
    ''' Reads the shared conn, so a connection must already be assigned or this throws. The provider
    ''' name is lowercased before matching, so case does not matter.
    ''' </summary>
    Public ReadOnly Property DatabaseType() As IcDatabaseType
        Get
            Dim provider As String = conn.Provider.ToLower()
            If provider.Contains("microsoft.jet.oledb.4.0") Then Return IcDatabaseType.Access
            ' An ODBC (MSDASQL) provider is reported as Sqlite.
            If provider.Contains("msdasql.1") Then Return IcDatabaseType.Sqlite
            ' Any provider not matched above falls through to MSSQL.
            Return IcDatabaseType.MSSQL
        End Get
    End Property

    ''' <summary>
    ''' Opens a new Jet 4.0 connection to data\Irricalc.mdb under appPath. On failure it shows the
    ''' error and the file location and returns Nothing, so callers must check the result before
    ''' use.
    ''' </summary>
    Friend Function GetDatabaseConnection() As Connection
        Dim con As New ADODB.Connection
        Dim dbfile As String = appPath & "\data\Irricalc.mdb"
        Try
            con.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + _
                dbfile + "; User Id=Admin; Password=")
            Return con
        Catch ex As Exception
            Dim errMess As String = ""
            errMess &= "Error initializing connection to Irricalc database:" & vbCrLf & vbCrLf
            errMess &= "Error Description:  " & ex.Message & vbCrLf
            errMess &= "DB Location:  " & dbfile & vbCrLf & vbCrLf
            MsgBox(errMess)
            Return Nothing
        End Try
    End Function

    ' infiltration rates
    Friend Sub initIrricalcData()
        ' The table has 14 rows and 5 columns and stays all zeros until this routine runs. In
        ' every row the values fall from left to right, and down each column they fall from top to
        ' bottom; for example, row 8 reads 0.5, 0.4, 0.3, 0.2, 0.13.
        infiltrationTable(0, 0) = 1.25 : infiltrationTable(0, 1) = 1 : infiltrationTable(0, 2) = 0.75 : infiltrationTable(0, 3) = 0.5 : infiltrationTable(0, 4) = 0.31
        infiltrationTable(1, 0) = 1.06 : infiltrationTable(1, 1) = 0.85 : infiltrationTable(1, 2) = 0.64 : infiltrationTable(1, 3) = 0.42 : infiltrationTable(1, 4) = 0.27
        infiltrationTable(2, 0) = 0.94 : infiltrationTable(2, 1) = 0.75 : infiltrationTable(2, 2) = 0.56 : infiltrationTable(2, 3) = 0.38 : infiltrationTable(2, 4) = 0.24
        infiltrationTable(3, 0) = 0.88 : infiltrationTable(3, 1) = 0.7 : infiltrationTable(3, 2) = 0.53 : infiltrationTable(3, 3) = 0.35 : infiltrationTable(3, 4) = 0.22
        infiltrationTable(4, 0) = 0.75 : infiltrationTable(4, 1) = 0.6 : infiltrationTable(4, 2) = 0.45 : infiltrationTable(4, 3) = 0.3 : infiltrationTable(4, 4) = 0.19
        infiltrationTable(5, 0) = 0.63 : infiltrationTable(5, 1) = 0.5 : infiltrationTable(5, 2) = 0.38 : infiltrationTable(5, 3) = 0.25 : infiltrationTable(5, 4) = 0.16
        infiltrationTable(6, 0) = 0.59 : infiltrationTable(6, 1) = 0.47 : infiltrationTable(6, 2) = 0.35 : infiltrationTable(6, 3) = 0.24 : infiltrationTable(6, 4) = 0.15
        infiltrationTable(7, 0) = 0.54 : infiltrationTable(7, 1) = 0.43 : infiltrationTable(7, 2) = 0.33 : infiltrationTable(7, 3) = 0.22 : infiltrationTable(7, 4) = 0.14
        infiltrationTable(8, 0) = 0.5 : infiltrationTable(8, 1) = 0.4 : infiltrationTable(8, 2) = 0.3 : infiltrationTable(8, 3) = 0.2 : infiltrationTable(8, 4) = 0.13
        infiltrationTable(9, 0) = 0.44 : infiltrationTable(9, 1) = 0.35 : infiltrationTable(9, 2) = 0.26 : infiltrationTable(9, 3) = 0.18 : infiltrationTable(9, 4) = 0.11
        infiltrationTable(10, 0) = 0.31 : infiltrationTable(10, 1) = 0.25 : infiltrationTable(10, 2) = 0.19 : infiltrationTable(10, 3) = 0.12 : infiltrationTable(10, 4) = 0.08
        infiltrationTable(11, 0) = 0.25 : infiltrationTable(11, 1) = 0.2 : infiltrationTable(11, 2) = 0.15 : infiltrationTable(11, 3) = 0.1 : infiltrationTable(11, 4) = 0.06
        infiltrationTable(12, 0) = 0.19 : infiltrationTable(12, 1) = 0.15 : infiltrationTable(12, 2) = 0.11 : infiltrationTable(12, 3) = 0.08 : infiltrationTable(12, 4) = 0.05
        infiltrationTable(13, 0) = 0.13 : infiltrationTable(13, 1) = 0.1 : infiltrationTable(13, 2) = 0.08 : infiltrationTable(13, 3) = 0.05 : infiltrationTable(13, 4) = 0.03
    End Sub

    ' gets a random string of characters
    Friend Function generateRandomString(ByVal sLength As Integer) As String
        Dim retStr As String = ""
        ' first incorporate millis of current time into our random number seed
        Dim curTime As DateTime = DateTime.Now
        ' The millisecond value (0 to 999) is scaled to an index from 0 to 35, and assigning it to
        ' an Integer rounds it. For example, 500 ms gives 500/999*35 ≈ 17.52, which rounds to 18,
        ' the character "s".
        Dim idx As Integer = (curTime.Millisecond / 999) * 35
        retStr &= getRandomCharacter(idx)
        ' The first character is already placed, so the loop adds sLength-1 more; any sLength
        ' below 2 yields exactly one character.
        For i As Integer = 2 To sLength
            Randomize()
            ' Rnd returns a value in [0,1), so after rounding the index also falls between 0 and
            ' 35.
            idx = Rnd() * 35
            retStr &= getRandomCharacter(idx)
        Next
        Return retStr
    End Function

    ' gets a random factor by getting us a random milliseconds from current time
    Friend Function getRandomFactor() As Double
        Return DateTime.Now.Millisecond / 999
    End Function

    ' returns a single character based on index
    Friend Function getRandomCharacter(ByVal index As Integer) As String
        ' Indexes 0 to 25 hold the letters a to z, 26 to 34 hold the digits 1 to 9, and 35 holds
        ' 0. An index outside 0 to 35 throws.
        Dim chars(35) As String
        chars(0) = "a" : chars(1) = "b" : chars(2) = "c" : chars(3) = "d" : chars(4) = "e"
        chars(5) = "f" : chars(6) = "g" : chars(7) = "h" : chars(8) = "i" : chars(9) = "j"
        chars(10) = "k" : chars(11) = "l" : chars(12) = "m" : chars(13) = "n" : chars(14) = "o"
        chars(15) = "p" : chars(16) = "q" : chars(17) = "r" : chars(18) = "s" : chars(19) = "t"
        chars(20) = "u" : chars(21) = "v" : chars(22) = "w" : chars(23) = "x" : chars(24) = "y"
        chars(25) = "z" : chars(26) = "1" : chars(27) = "2" : chars(28) = "3" : chars(29) = "4"
        chars(30) = "5" : chars(31) = "6" : chars(32) = "7" : chars(33) = "8" : chars(34) = "9"
        chars(35) = "0"
        Return chars(index)
    End Function

    ' loads image from database into picture object
    Friend Function loadIcImage(ByRef imageField As ADODB.Field) As Bitmap
        ' A random 12-character name keeps concurrent loads from colliding. The appPath\temp
        ' folder must exist, or the open fails and Nothing is returned.
        Dim tmpLoc As String = appPath & "\temp\temp-" & generateRandomString(12) & ".bmp"
        Dim chunkSize As Integer = 32768 '32KB at a time
        If imageField.ActualSize = 0 Then ' Empty Image
            Return Nothing
        End If
        Try
            Dim sOut As New FileStream(tmpLoc, FileMode.OpenOrCreate, IO.FileAccess.Write)
            Dim tByte() As Byte

            ' Write the bytes to a file
            tByte = imageField.GetChunk(imageField.ActualSize)
            sOut.Write(tByte, 0, tByte.Length)

            ' Now the file is ready to be read as an Image
            sOut.Close()
            ' Image.FromFile keeps the temp file locked until the returned image is disposed.
            Return Image.FromFile(tmpLoc)
        Catch ex As Exception
            ' Any failure here, whether in file I/O or in decoding, makes the function return
            ' Nothing, the same result as an empty field.
            Return Nothing
        End Try
    End Function

    ' saves image to database
    Friend Sub saveImage(ByVal sImage As Bitmap, ByRef imageField As ADODB.Field)
        Dim tmpLoc As String = appPath & "\temp\temp-" & generateRandomString(12) & ".bmp"
        Dim chunkSize As Integer = 32768 '32KB at a time
        ' If the image doesn't exist
        If sImage Is Nothing Then Exit Sub
        Try
            ' The bitmap is written in PNG format, whatever the file extension.
            sImage.Save(tmpLoc, Imaging.ImageFormat.Png)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        Dim fs = New FileStream(tmpLoc, FileMode.Open, IO.FileAccess.Read)
        Dim br = New BinaryReader(fs)
        ' The file is copied to the field in 32 KB pieces. For example, a 70,000-byte file is sent
        ' as chunks of 32768, 32768 and 4464 bytes, and the next empty read ends the loop.
        Dim Buffer() As Byte = br.ReadBytes(chunkSize)

        While Buffer.Length > 0
            ' Add a chunk
            imageField.AppendChunk(Buffer)
            ' Append the next chunk
            Buffer = br.ReadBytes(chunkSize)
        End While

        br.Close()
        fs.Close()
    End Sub

    ' makes sure the supplied control actually contains a numeric value
    Friend Function validateNumTextBox(ByRef txtBox As TextBox, Optional ByVal wholeNumberOnly As Boolean = False) As Boolean
        ' IsNumeric accepts decimals and signs. With wholeNumberOnly set, CLng rounds the text in
        ' place, so "3.7" becomes "4" and "2.5" becomes "2" (banker's rounding).
        If IsNumeric(txtBox.Text) Then
            If wholeNumberOnly Then txtBox.Text = CLng(txtBox.Text)
            Return True
        Else
            ' On invalid input the text is selected and focused so the user can retype at once,
            ' and False tells the caller to stop.
            MsgBox("Invalid numeric value.")
            txtBox.SelectAll()
            txtBox.Focus()
            Return False
        End If
    End Function

    ' this adds a new IcComboItem to the supplied combobox
    Friend Function addIcComboItem(ByRef CmbBox As System.Windows.Forms.ComboBox, ByRef Text As String, ByRef Value As Object) As Object
        Dim tmpCB As New IcComboItem
        ' The lowercase names "text" and "value" must match the IcComboItem members for the combo
        ' to show text and return values.
        CmbBox.DisplayMember = "text"
        CmbBox.ValueMember = "value"
        tmpCB.text = Text
        tmpCB.value = Value
        CmbBox.Items.Add(tmpCB)
    End Function

    ' this will save the supplied key or create it if it doesn't exist
    Public Function SaveIrricalcSetting(ByVal key As String, ByVal value As Object) As Boolean
        Dim errorLoc As String
        Dim RegKey As Microsoft.Win32.RegistryKey
        Try
            ' Any failure to open the key leaves RegKey as Nothing, and the next block then tries
            ' to create it.
            RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Northwind Works\Irricalc 4", True)
        Catch ex As Exception
        End Try

        Try
            If RegKey Is Nothing Then _
                RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Northwind Works\Irricalc 4")
        Catch ex As Exception
            ' errorLoc keeps the create failure message so it can appear in the dialog below.
            errorLoc = ex.Message
        End Try

        ' Cancel if Key Not Found or Created
        If RegKey IsNot Nothing Then
            Try
                RegKey.SetValue(key, value)
                Return True
            Catch ex As Exception
                MsgBox("Error saving registry setting:  HKEY_LOCAL_MACHINE\SOFTWARE\Northwind Works\Irricalc 4\" & key & vbCrLf & vbCrLf & _
                    "Error Description:  " & ex.Message)
                Return False
            Finally
                ' The key is closed in both the success and the failure path.
                RegKey.Close()
            End Try
        Else
            MsgBox("Error retrieving/creating registry key:  HKEY_LOCAL_MACHINE\SOFTWARE\Northwind Works\Irricalc 4" & vbCrLf & vbCrLf & _
                "Error Description:  " & errorLoc)
            Return False
        End If
    End Function

    'This function LoadS the indicated value.  If blank or missing, the default value is saved and returned.
    Public Function LoadIrricalcSetting(ByVal key As String, ByVal defaultValue As Object) As Object
        Dim readValue As String
        Dim errorLoc As String
        Dim RegKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            ' The key is first opened for writing so a missing value can be saved. If that throws,
            ' it retries read-only, and in that case a later SetValue fails and the default is
            ' returned after an error dialog.
            RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Northwind Works\Irricalc 4", True)
        Catch ex As Exception
            Try
                RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Northwind Works\Irricalc 4", False)
            Catch ex2 As Exception
            End Try
        End Try

        Try
            If RegKey Is Nothing Then _
                RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Northwind Works\Irricalc 4")
        Catch ex As Exception
            errorLoc = ex.Message
        End Try

        ' Cancel if Key Not Found or Created
        If RegKey IsNot Nothing Then

            ' Read
            Try
                ' The registry value is assigned to a String, so callers always get text back,
                ' even for defaults passed as numbers.
                readValue = RegKey.GetValue(key, Nothing)
            Catch ex As Exception
            End Try

            ' If key is blank or does not exist then add it and supply default value.
            If readValue Is Nothing Then
                Try
                    RegKey.SetValue(key, defaultValue)
                    readValue = defaultValue
                Catch ex As Exception
                    MsgBox("Error retrieving/creating registry setting:  HKEY_LOCAL_MACHINE\SOFTWARE\Northwind Works\Irricalc 4\" & key & vbCrLf & vbCrLf & _
                        "Error Description:  " & ex.Message)
                    readValue = defaultValue
                End Try

            End If
            RegKey.Close()
        Else
            MsgBox("Error retrieving/creating registry key:  HKEY_LOCAL_MACHINE\SOFTWARE\Northwind Works\Irricalc 4" & vbCrLf & vbCrLf & _
                "Error Description:  " & errorLoc)
            readValue = defaultValue
        End If
        Return readValue
    End Function

    ' loads the settings for the given form.
    Friend Sub loadForm(ByRef openForm As Form)
        Try
            ' The default is the form's current bounds as "Left,Top,Width,Height", for example
            ' "100,50,800,600". The first run therefore stores those bounds, and later runs
            ' restore the saved ones.
            Dim fLocSplit() As String = Split(LoadIrricalcSetting(openForm.GetType.Name, openForm.Left & "," & openForm.Top & "," & openForm.Width & "," & openForm.Height), ",")
            ' Each part is converted implicitly. A malformed or short saved value throws, which is
            ' swallowed, and the form keeps its current bounds.
            openForm.Left = fLocSplit(0)
            openForm.Top = fLocSplit(1)
            openForm.Width = fLocSplit(2)
            openForm.Height = fLocSplit(3)
        Catch ex As Exception
        End Try
        ' The form is made visible even when restoring its bounds failed.
        openForm.Visible = True
    End Sub

    ' Saves usage information for the supplied window to the registry.
    Friend Sub saveForm(ByRef openForm As Form)
        Try
            ' A minimized window reports off-screen coordinates, so the window is restored to
            ' Normal first and its real bounds are saved.
            If openForm.WindowState = FormWindowState.Minimized Then openForm.WindowState = FormWindowState.Normal
            SaveIrricalcSetting(openForm.GetType.Name, openForm.Left & "," & openForm.Top & "," & openForm.Width & "," & openForm.Height)
        Catch ex As Exception
            MsgBox("Error Saving Form Settings:  " & ex.Message)
        End Try
    End Sub

    ' gets the filename from a full path for windows 
    Friend Function getFileNameFromFullPath(ByVal path As String, Optional ByVal WithExtension As Boolean = True) As String
        ' With no backslash, LastIndexOf gives -1, so the whole string is kept. For example,
        ' "C:\a\b.txt" gives "b.txt", or "b" without the extension.
        Dim s As String = path.Substring(path.LastIndexOf("\") + 1)
        If WithExtension = False Then
            Return (s.Substring(0, s.LastIndexOf(".")))
        Else
            Return (s)
        End If
    End Function

    ' returns the path portion of a full file name
    Friend Function getPathFromFullFileName(ByVal fileName As String) As String
        ' The result is everything before the last backslash, so "C:\a\b.txt" gives "C:\a".
        Return (fileName.Substring(0, fileName.LastIndexOf("\")))
    End Function

    ' returns a folder given the full path
    Friend Function getFolderFromFullFileName(ByVal fileName As String) As String
        Dim path As String = getPathFromFullFileName(fileName)
        ' This returns the last folder name in the path, so "C:\a\b.txt" gives "a".
        Return (path.Substring(path.LastIndexOf("\") + 1))
    End Function

End Module
