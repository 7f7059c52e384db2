''' <summary>
''' AllPipe is 0, so an unset location reads as labeling all segments.
''' </summary>
Public Enum CsPipeLabelLocationType
    AllPipe         ' label applied to all pipe segments
    Transitions      ' label applied to pipe transitions
End Enum
