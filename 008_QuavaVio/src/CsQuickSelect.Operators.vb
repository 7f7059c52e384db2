' Form partial declaring selection-mode and comparison-operator enums, plus helpers that add or
' remove any number of values on a caller's CsEntity list.
Partial Public Class CsQuickSelect
  Inherits Form

#Region " Fields "

#End Region

#Region " Enums "
  Private Enum CsSelectionModifierMode
    Overwrite
    Append
    Remove
  End Enum
  Private Enum CsValueOperator
    [Equals]
    NotEquals
    GreaterThan
    LessThan
  End Enum
#End Region

#Region " Collection Operations "
  Public Function AddEntityToList(ByRef target As List(Of CsEntity), ByVal ParamArray values() As Object) As Boolean
    For i As Long = LBound(values) To UBound(values)
      target.Add(values(i))
    Next
  End Function
  Public Function RemoveEntityFromList(ByRef target As List(Of CsEntity), ByVal ParamArray values() As Object) As Boolean
    ' List.Remove drops only the first match per argument, so passing a value twice removes two
    ' occurrences; absent values are skipped.
    For i As Long = UBound(values) To LBound(values) Step -1
      target.Remove(values(i))
    Next
  End Function
#End Region

  Private Sub cmbOperator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOperator.SelectedIndexChanged


  End Sub
End Class
