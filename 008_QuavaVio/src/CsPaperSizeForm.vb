' Lets the user pick a printer and one of its paper sizes, and lists each size in inches or
' millimetres. On load, the printer combo is filled and the printer saved in settings is
' preferred. Each printer selection, including the ones made during load, runs loadPaperSizes.
' That method rebuilds the list with one entry per paper name, in alphabetical order, and
' preselects the saved paper size. OK writes the chosen printer and paper name back to settings
' and hides the form, so callers can then read SelectedPaperSize.
#Region "Option Statements"
Option Strict On
Option Explicit On
#End Region

#Region "Imports Statements"
Imports System.Drawing.Printing
#End Region

Public Class CsPaperSizeForm

#Region "Public Variable Declarations..."
    ''' <summary>
    ''' Chooses the units for the size columns, and is read only when the list is built. Set it
    ''' before the form loads, or the first list will use inches.
    ''' </summary>
    Public PaperUnits As CsPaperUnits = CsPaperUnits.Inches
#End Region

#Region "Private Variable Declarations..."
    Private cancelEvents As Boolean
#End Region

#Region "Public Properties..."
    Public ReadOnly Property SelectedPaperSize() As PaperSize
        Get
            If lvMain.SelectedItems.Count > 0 Then
                ' Each list item carries its PaperSize in Tag. With no selection the property
                ' returns Nothing.
                Return CType(lvMain.SelectedItems(0).Tag, Printing.PaperSize)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Form Events..."
    Private Sub CsPaperSizeForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        lvMain.Focus()
    End Sub
    Private Sub CsPaperSizeForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        lvMain.Focus()
    End Sub
    Private Sub IsPaperSize_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub
    Private Sub IsPaperSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "")
        ixrorioHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)

        cancelEvents = True
        ' Setting SelectedIndex inside loadPrinters raises cmbPrinters.SelectedIndexChanged, so
        ' the paper list is filled during Load too.
        loadPrinters()

        Dim i As Integer
        For i = 0 To lvMain.Columns.Count - 1
            ' For example, a 100-pixel column becomes 125 pixels at a scale factor of 1.25.
            lvMain.Columns(i).Width = CInt(lvMain.Columns(i).Width * DpiScaleFactor)
        Next
        cancelEvents = False

    End Sub
#End Region

#Region "Private Subroutines..."
    Private Sub loadPrinters()

        Dim printer As String
        For Each printer In PrinterSettings.InstalledPrinters
            cmbPrinters.Items.Add(printer)
            If printer = csApp.Settings.LastPrinter Then
                cmbPrinters.SelectedIndex = cmbPrinters.Items.Count - 1
            End If
        Next

        ' Falls back to the first installed printer when the saved printer is not present.
        If cmbPrinters.Items.Count > 0 And cmbPrinters.SelectedIndex < 0 Then
            cmbPrinters.SelectedIndex = 0
        End If

    End Sub

    Private Sub loadPaperSizes()
        Dim objPrinterSettings As PrinterSettings = New PrinterSettings
        Dim objPaperSize As PaperSize
        Dim objPapserSizeTemp As PaperSize
        Dim tempPaperSizes As Collection = New Collection
        Dim sortArray() As String
        Dim i As Integer
        Dim objTempSort As Collection = New Collection

        OpenProgress()

        objPrinterSettings.PrinterName = CStr(Me.cmbPrinters.SelectedItem)

        For Each objPaperSize In objPrinterSettings.PaperSizes
            ' Builds a copy that keeps only the name, width and height of the printer's size.
            objPapserSizeTemp = New PaperSize(objPaperSize.PaperName, objPaperSize.Width, objPaperSize.Height)
            Try
                ' The Collection is keyed by paper name, so when two sizes share a name only the
                ' first is kept.
                If Not tempPaperSizes.Contains(objPapserSizeTemp.PaperName) Then tempPaperSizes.Add(objPapserSizeTemp, objPapserSizeTemp.PaperName)
            Catch ex As Exception

            End Try
        Next

        'Sort the paper sizes in tempPaperSizes - build a sort array

        ReDim sortArray(tempPaperSizes.Count - 1)

        i = 0
        For Each objPaperSize In tempPaperSizes
            sortArray(i) = objPaperSize.PaperName
            i += 1
        Next
        ' The sorted names are then used as keys to pull the sizes back out of tempPaperSizes in
        ' alphabetical order.
        System.Array.Sort(sortArray)

        'Put the sorted paper sizes into the collection for use
        For i = 0 To sortArray.Length - 1
            objTempSort.Add(tempPaperSizes(sortArray(i)))
        Next

        lvMain.Items.Clear()
        For Each objPaperSize In objTempSort
            Dim objItem As ListViewItem = lvMain.Items.Add(objPaperSize.PaperName)
            objItem.Tag = objPaperSize
            If PaperUnits = CsPaperUnits.Inches Then
                ' PaperSize dimensions are in hundredths of an inch, so a width of 850 shows as
                ' 8.5".
                objItem.SubItems.Add(CStr(Math.Round(objPaperSize.Width / 100, 1)) & """")
                objItem.SubItems.Add("x")
                objItem.SubItems.Add(CStr(Math.Round(objPaperSize.Height / 100, 1)) & """")
            Else
                ' Hundredths are first turned into inches, then passed to convInchesToMm and
                ' rounded to one decimal.
                objItem.SubItems.Add(CStr(Math.Round(convInchesToMm(objPaperSize.Width / 100), 1)) & "mm")
                objItem.SubItems.Add("x")
                objItem.SubItems.Add(CStr(Math.Round(convInchesToMm(objPaperSize.Height / 100), 1)) & "mm")
            End If
            ' Names are unique after deduplication, so at most one item matches the saved paper
            ' size.
            If objPaperSize.PaperName = csApp.Settings.LastPaperSize Then
                objItem.Selected = True
                objItem.EnsureVisible()
            End If
        Next

        ' Selects the first size when the saved size is not offered by this printer.
        If lvMain.Items.Count > 0 And lvMain.SelectedItems.Count = 0 Then
            lvMain.Items(0).Selected = True
            lvMain.Items(0).EnsureVisible()
        End If

        CloseProgress()

    End Sub

#End Region

#Region "Control Events"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cmbPrinters.SelectedIndex >= 0 Then csApp.Settings.LastPrinter = CStr(cmbPrinters.SelectedItem)
        If lvMain.SelectedItems.Count > 0 Then
            Dim chosenPaperSize As PaperSize = CType(lvMain.SelectedItems.Item(0).Tag, PaperSize)
            csApp.Settings.LastPaperSize = chosenPaperSize.PaperName
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Hiding rather than closing keeps the selection available for SelectedPaperSize after the
        ' dialog returns.
        Me.Hide()
    End Sub

    Private Sub lvMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMain.SelectedIndexChanged
    End Sub

    Private Sub cmbPrinters_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPrinters.SelectedIndexChanged
        ' Every printer change rebuilds the paper list from that printer's sizes.
        loadPaperSizes()
    End Sub
#End Region

End Class
