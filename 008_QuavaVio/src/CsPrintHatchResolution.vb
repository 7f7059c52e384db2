''' <summary>
''' Print hatch resolutions in ascending order: Low 0, Medium 1 and High 2.
''' </summary>
Public Enum CsPrintHatchResolution
    Low
    Medium
    High
End Enum
