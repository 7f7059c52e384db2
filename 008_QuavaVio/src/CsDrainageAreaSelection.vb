''' <summary>
''' A checklist dialog of drainage areas: assigning Areas fills the list view with one item per
''' area, showing its description and keeping the area in Tag, and SelectedAreas returns the checked
''' ones. Type only changes the caption. OK hides the form and Cancel closes it.
''' </summary>
Public Class CsDrainageAreaSelection
	Private pAreas As New Collection
	Private pType As CsDrainageAreaSelectionType = CsDrainageAreaSelectionType.Combine
	Public Enum CsDrainageAreaSelectionType
		Combine
		Break
	End Enum
	Public Property Type() As CsDrainageAreaSelectionType
		Set(value As CsDrainageAreaSelectionType)
			pType = value
			If pType = CsDrainageAreaSelectionType.Combine Then Me.Text = "Check Areas to Combine" Else Me.Text = "Check Areas to Break"
		End Set
		Get
			Return pType
		End Get
	End Property
	Public Property Areas() As Collection
		Set(value As Collection)
			pAreas = value
			' The list is rebuilt from scratch, so assigning Areas again replaces the items rather
			' than adding to them.
			setAreas()
		End Set
		Get
			Return pAreas
		End Get
	End Property
	Public ReadOnly Property SelectedAreas() As Collection
		Get
			Dim ret As New Collection
			For Each lvi As ListViewItem In lvArea.Items
				' Tag holds the CsDrainageArea stored by setAreas, so the result lists the checked
				' areas in list order, and is empty if none are checked.
				If lvi.Checked = True Then ret.Add(lvi.Tag)
			Next
			Return ret
		End Get
	End Property
	Private Sub CsDrainageAreaSelection_Load(sender As Object, e As System.EventArgs) Handles Me.Load
		'Set column width
		lvArea.Columns(0).Width = lvArea.Width - modInterface.ScrollbarWidth()
	End Sub
	Private Sub setAreas()
		'Set the list of areas
		lvArea.Items.Clear()
		Dim newItem As ListViewItem
		For Each a As CsDrainageArea In pAreas
			newItem = New ListViewItem
			newItem.Text = a.Description
			newItem.Tag = a
			lvArea.Items.Add(newItem)
		Next
	End Sub
	Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
		DialogResult = Windows.Forms.DialogResult.OK
		Hide()
	End Sub
	Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
		DialogResult = Windows.Forms.DialogResult.Cancel
		Close()
	End Sub
End Class
