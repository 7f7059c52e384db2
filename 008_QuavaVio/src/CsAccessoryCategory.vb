''' <summary>
''' Accessory categories with explicit codes 5 to 8 and 10 to 12; no member has 0 or 9.
''' </summary>
Public Enum CsAccessoryCategory

    IrrController = 5       ' irrigation controller
    IrrIsolationValve = 6
    IrrQuickCoupler = 7
    IrrMisc = 8             ' rain sensors 
    LandMisc = 10
    LightMisc = 11
    DrainageMisc = 12

End Enum
