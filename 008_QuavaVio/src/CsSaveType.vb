''' <summary>
''' Save kinds: Save is 0 and SaveAs is 1.
''' </summary>
Public Enum CsSaveType
    Save
    SaveAs
End Enum
