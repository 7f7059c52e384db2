Partial Class CsPlantsForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label30 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel7 As Panel
    Friend WithEvents btnImageDelete As Button
    Friend WithEvents Panel10 As Panel
    Friend WithEvents panelPlantType As Panel
    Friend WithEvents panelSoilPreference As Panel
    Friend WithEvents Panel12 As Panel
    Friend WithEvents Panel13 As Panel
    Friend WithEvents Panel11 As Panel
    Friend WithEvents Panel8 As Panel
    Friend WithEvents btnCopyPlant As Button
End Class
