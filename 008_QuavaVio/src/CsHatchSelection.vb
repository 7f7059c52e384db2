''' <summary>
''' Shows the hatch patterns as a name-sorted thumbnail list in a popup form. Picking an item stores
''' its name, raises HatchChanged and hides the form. The list is built on Load, and the form hides
''' itself when it loses focus. Its visibility is copied into symbolBrowserOpen.
''' </summary>
Public Class CsHatchSelection
    Inherits System.Windows.Forms.Form

    Public Event HatchChanged()

    Public Property HatchPattern() As String
        Get
            Return pHatchPattern
        End Get
        Set(ByVal value As String)
            pHatchPattern = value
        End Set
    End Property
    Dim pHatchPattern As String = ""

    Friend cancelEvents As Boolean

    Private Sub CsHatchSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call loadPatterns()
    End Sub

    Public Sub loadPatterns()
        ' The array is sized to Hatches.Count, and i starts at zero, so the first loop fills every
        ' slot.
        Dim Hatchnames(Hatches.Count - 1) As String
        Dim i As Integer

        For Each Hatch As CsHatchPattern In Hatches
            Hatchnames(i) = Hatch.HatchName

            i += 1
        Next

        ' Each sorted name is later looked up in Hatches by key, which sets the display order.
        Array.Sort(Hatchnames)

        Me.lvMain.Items.Clear()
        Me.ilMain.Images.Clear()

        For i = 0 To Hatchnames.Count - 1
            Try
                Dim b As CsHatchPattern = Hatches.Item(Hatchnames(i))
                ' The thumbnail is stored under the hatch name so that ImageKey can find it.
                Me.ilMain.Images.Add(b.HatchName, b.GetThumbnail(40))

                Dim si As ListViewItem = Me.lvMain.Items.Add(b.HatchName)
                si.Tag = b.HatchName
                si.ImageKey = b.HatchName
            Catch ex As Exception
                ShowExceptionForm("Error Building Hatch Thumbnail", ex)
                ' On the first thumbnail failure the error is shown, and the remaining names are
                ' left out.
                Exit For
            End Try
        Next
    End Sub

    Private Sub CsHatchSelection_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Hide()
    End Sub

    Private Sub CsHatchSelection_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            symbolBrowserOpen = True
        Else
            symbolBrowserOpen = False
        End If
    End Sub

    Private Sub lvMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMain.SelectedIndexChanged
        ' While cancelEvents is True, a selection change neither updates HatchPattern nor raises
        ' HatchChanged.
        If cancelEvents Then Exit Sub

        If lvMain.SelectedItems.Count > 0 Then
            HatchPattern = CStr(lvMain.SelectedItems(0).Tag)
            RaiseEvent HatchChanged()
            Me.Hide()
        End If
    End Sub


End Class
