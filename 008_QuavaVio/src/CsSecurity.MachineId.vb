Imports System.Management
Imports System.Security.Cryptography
Imports System.Text

Partial Friend Class CsSecurity

    ''' <summary>
    ''' The machine ID the subscription server knows this computer by: 16 hex digits of the MD5 of
    ''' the computer name and the hardware UUID that Windows reports. Where WMI cannot be read,
    ''' the computer name alone is hashed.
    ''' </summary>
    Private Sub setMachineID()
        Dim source As String = Environment.MachineName
        Try
            Using searcher As New ManagementObjectSearcher("SELECT UUID FROM Win32_ComputerSystemProduct")
                For Each item As ManagementBaseObject In searcher.Get()
                    source &= "|" & CStr(item("UUID"))
                Next
            End Using
        Catch ex As Exception
        End Try
        Using md5 As MD5 = MD5.Create()
            pMachineId = BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(source)), 0, 8).Replace("-", "")
        End Using
    End Sub

End Class
