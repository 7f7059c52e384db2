''' <summary>
''' Polar snap settings; values run 0 to 3 and are not degree counts, so Degree30 is 2.
''' </summary>
Public Enum CsPolarSnap
    Off
    Degree15
    Degree30
    Degree45
End Enum
