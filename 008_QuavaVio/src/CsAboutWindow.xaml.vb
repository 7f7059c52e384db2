' Shows the application's version and path and builds a plain-text system report covering the OS,
' the app's drive, physical memory and display adapters. Window_Loaded fills the labels, then
' calls setSystemInformation. That method appends to the shared systemInformation string through
' addHeader, addLine and addBlankLine, and writes the text box once at the end.
Imports System.Management
Imports System.Windows
Public Class CsAboutWindow
  ''' <summary>
  ''' Report buffer; setSystemInformation appends to it without clearing it first.
  ''' </summary>
  Dim systemInformation As String = ""

  Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)

    lblVersionMajor.Content = My.Application.Info.Version.Major
    lblVersion.Content = My.Application.Info.Version.ToString
    lblPath.Content = csApp.Path

    setSystemInformation()
  End Sub

  Private Sub setSystemInformation()
    ' The drive comes from the first character of csApp.Path, so a path such as "C:\App" selects
    ' drive C.
    Dim systemDrive As System.IO.DriveInfo = New System.IO.DriveInfo(csApp.Path(0))
    Dim computerInfo As New Microsoft.VisualBasic.Devices.ComputerInfo

    Dim objectSearcher As New Management.ManagementObjectSearcher("SELECT * FROM Win32_DisplayConfiguration")
    Dim classSearcher As New Management.ManagementClass("Win32_VideoController")

    addHeader("Operating System")
    addLine("Platform", computerInfo.OSFullName)
    addLine("Version", computerInfo.OSVersion)
    addBlankLine()

    addHeader("Hard Drive Information")
    addLine("Total Space", Math.Round(bytesToGigabytes(systemDrive.TotalSize), 2) & " GB")
    addLine("Free Space", Math.Round(bytesToGigabytes(systemDrive.TotalFreeSpace), 2) & " GB")
    addBlankLine()

    addHeader("Physical Memory")
    addLine("Total Memory", Math.Round(bytesToGigabytes(CType(computerInfo.TotalPhysicalMemory, Long)), 2) & " GB")
    addLine("Available Memory", Math.Round(bytesToGigabytes(CType(computerInfo.AvailablePhysicalMemory, Long)), 2) & " GB")
    addBlankLine()

    addHeader("Display Adapter")
    ' Each display configuration adds its own Description and Driver Version lines; if reading a
    ' property throws, the label is still written with an empty value.
    For Each displayAdapter As ManagementObject In objectSearcher.Get
      Try
        addLine("Description", displayAdapter("Description"))
      Catch ex As Exception
        addLine("Description", "")
      End Try

      Try
        addLine("Driver Version", displayAdapter("DriverVersion"))
      Catch ex As Exception
        addLine("Driver Version", "")
      End Try
    Next

    For Each displayAdapter As ManagementObject In classSearcher.GetInstances
      Try
        ' AdapterRam is cast to Long; if the cast throws, the line is written with an empty value.
        addLine("GPU Memory", Math.Round(bytesToGigabytes(CType(displayAdapter("AdapterRam"), Long)), 2) & " GB")
      Catch ex As Exception
        addLine("GPU Memory", "")
      End Try
    Next

    txtSystemInformation.Text = systemInformation

  End Sub

  Private Sub addHeader(label As String)
    systemInformation += label & vbCrLf
  End Sub

  Private Sub addLine(label As String, value As String)
    systemInformation += "   " & label & ":  " & value & vbCrLf
  End Sub

  Private Sub addBlankLine()
    systemInformation += vbCrLf
  End Sub

  ''' <summary>
  ''' Divides by 10^9 (decimal gigabytes), so 8589934592 bytes gives 8.59 after the callers round to
  ''' two places.
  ''' </summary>
  Private Function bytesToGigabytes(bytes As Long) As Double
    Return bytes / 1000000000
  End Function

  Private Sub btnCopyToClipboard_Click(sender As Object, e As RoutedEventArgs)
    My.Computer.Clipboard.SetText(txtSystemInformation.Text)
  End Sub

  Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
    Me.Close()
  End Sub
End Class
