Partial Public Class CsApplication
    Inherits System.Windows.Window
    
    Friend WithEvents menuLandscapeAccessories As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLandscapeQuantityLabel As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLandscapeCombinePlants As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLandscapeShadow As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLandscapeTiedAssemblies As System.Windows.Controls.MenuItem
    
    
    Friend WithEvents menuLightingFixtures As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLightingTransformers As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLightingAccessories As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLightingWireCable As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLightingWireHop As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLightingTotalWattage As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLightingLightingCalculations As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuLightingTiedAssemblies As System.Windows.Controls.MenuItem
    
    
    Friend WithEvents menuDrainageEquipment As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuDrainageLinearDrains As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuDrainagePipe As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuDrainagePipeHop As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuDrainageAccessories As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuDrainageRunoff As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuDrainageTiedAssemblies As System.Windows.Controls.MenuItem
    
    
    Friend WithEvents menuToolsImageManagement As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsAutoSymbolLabel As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsSymbolLegend As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsMaterialEstimate As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsEquipmentCosts As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsUpdateDatabase As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsDatabaseLocation As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsCompanyInformation As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsPurge As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsEntityLocator As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsDrawingTime As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsOptions As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsGeneral As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsIrrigation As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsLandscape As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsLighting As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsDrainage As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsLayerLinearLengths As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsDimensions As System.Windows.Controls.MenuItem
    
    Friend WithEvents menuToolsLanguageSettings As System.Windows.Controls.MenuItem
End Class
