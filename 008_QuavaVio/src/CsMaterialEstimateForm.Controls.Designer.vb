Partial Class CsMaterialEstimateForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkShowGrid As CheckBox
    Friend WithEvents lblItemTextColor As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents lblItemBackgroundColor As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents cmbReportType As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents SfPanel10 As SF_Panel.SFPanel
    Friend WithEvents cmbReportFormat As ComboBox
    Friend WithEvents Label45 As Label
    Friend WithEvents cmbReportOutput As ComboBox
    Friend WithEvents Label48 As Label
    Friend WithEvents txtWidth As TextBox
    Friend WithEvents Label49 As Label
    Friend WithEvents btnPaper As Button
    Friend WithEvents cmbPaperUnits As ComboBox
    Friend WithEvents cmbPaperOrientation As ComboBox
    Friend WithEvents Label50 As Label
    Friend WithEvents txtHeight As TextBox
    Friend WithEvents Label51 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents Label53 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents btnPlantCare As Button
    Friend WithEvents btnLanguageSettings As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents SfPanel11 As SF_Panel.SFPanel
    Friend WithEvents cmbReportPlantNameType As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents panelShowOptions As Panel
    Friend WithEvents chkShowDrainage As CheckBox
    Friend WithEvents chkShowLighting As CheckBox
    Friend WithEvents chkShowLandscape As CheckBox
    Friend WithEvents chkShowIrrigation As CheckBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents chkShowPlantCareGeneralNotes As CheckBox
    Friend WithEvents chkShowPartNumberInMaterialList As CheckBox
    Friend WithEvents chkListFillMaterialsByArea As CheckBox
    Friend WithEvents chkApplyDiscountRate As CheckBox
    Friend WithEvents chkTaxDirectLabor As CheckBox
    Friend WithEvents chkShowCompanyInformation As CheckBox
    Friend WithEvents lblLogoSize As Label
End Class
