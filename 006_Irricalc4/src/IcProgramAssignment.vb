''' <summary>
''' Shows each controller program as a checkable row so the user can pick which ones a station uses,
''' and gives the picks back as one comma-separated string of program ids. Call setPrograms first to
''' fill the rows and tick the current picks, then read programAssignment after the user has edited
''' them.
''' </summary>
Public Class IcProgramAssignment
    Private cancelEvents As Boolean

    ''' <summary>
    ''' Joins the text of the checked rows with commas, in list order; for example, ticking rows "A"
    ''' and "C" gives "A,C".
    ''' </summary>
    Public ReadOnly Property programAssignment() As String
        Get
            Dim returnString As String = ""
            For Each item As ListViewItem In lvMain.Items
                If item.Checked = True Then
                    If returnString = "" Then
                        returnString = item.Text
                    Else
                        returnString &= "," & item.Text
                    End If
                End If
            Next
            Return returnString
        End Get
    End Property

    Public Sub setPrograms(ByVal controllerPrograms As Collection, ByVal stationProgramAssignment As String)
        cancelEvents = True
        ' Ids are compared exactly, so a space after a comma stops a match.
        Dim programArray() As String = stationProgramAssignment.Split(",")
        Dim i As Integer
        Dim lvi As ListViewItem
        Dim program As IcControllerProgram
        Dim found As Boolean
        ' Clearing first makes each call replace the whole list, so any assigned id missing from
        ' controllerPrograms is lost on readback.
        lvMain.Items.Clear()
        For Each program In controllerPrograms
            found = False
            For i = 0 To programArray.Length - 1
                If programArray(i) = program.programId Then
                    found = True
                End If
            Next
            ' The row text is the program id, which programAssignment reads back later.
            lvi = lvMain.Items.Add(program.programId)
            lvi.SubItems.Add(program.startTimes)
            lvi.SubItems.Add(program.minimum)
            lvi.SubItems.Add(program.maximum)
            lvi.SubItems.Add(program.loopingYesNo)
            lvi.Checked = found

        Next

    End Sub
    Private Sub IcProgramAssignment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        HelpProvider.SetHelpKeyword(Me, "")
        HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        TopMost = App.TopMost
    End Sub

End Class
