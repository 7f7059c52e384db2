Imports System.Drawing.Printing
Imports System.Printing
Imports System.Reflection.Emit
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Xps
Imports Microsoft.Win32
Imports QuavaVio.modFunctionsGeneral
Imports QuavaVio.modFunctionsPrinting
Imports QuavaVio.modFunctionsReportsPdf
Imports QuavaVio.Ribbon
Imports QuavaVio.ScreenSheetRecord
Imports QuavaVio.Design

Partial Public Class CsApplication
    Inherits Window

#Region "Variables Form"

    ''' <summary>
    ''' WithEvents lets methods in this partial class bind to these controls through Handles
    ''' clauses. Assigning a different control to a field moves its handlers to the new one, and
    ''' while a field is Nothing none of them fire.
    ''' </summary>
    Friend WithEvents menuHelp As MenuItem
    Friend WithEvents menuHelpHelp As MenuItem
    Friend WithEvents menuHelpOlc As MenuItem
    Friend WithEvents menuHelpHelpdesk As MenuItem
    Friend WithEvents menuHelpSubscription As MenuItem
    ''' <summary>
    ''' This is a Separator, not a MenuItem, so it has no Click event to handle.
    ''' </summary>
    Friend WithEvents menuHelpSubscriptionSeparator As Separator
    Friend WithEvents menuHelpCheckForUpdates As MenuItem
    Friend WithEvents menuHelpUpdate64 As MenuItem
    Friend WithEvents menuHelpAbout As MenuItem

#End Region

#Region "Variables - Toolbars"

    Friend WithEvents imgOpen As Image
    Friend WithEvents tbBtnSave As Button
    Friend WithEvents tbBtnCut As Button
    Friend WithEvents tbBtnPaste As Button
    Friend WithEvents tbBtnPasteContinuous As Button
    Friend WithEvents tbBtnPrint As Button
    Friend WithEvents tbBtnZoomPaper As Button
    Friend WithEvents tbBtnZoomExtents As Button
    Friend WithEvents tbBtnPageSetup As Button
    Friend WithEvents tbBtnPaper As Button
    Friend WithEvents tbBtnGrid As Button
    Friend WithEvents tbBtnTitleBlock As Button
    Friend WithEvents tbBtnFill As Button
    Friend WithEvents tbBtnProperties As Button
    Friend WithEvents menuProperties As Menu
    Friend WithEvents menuActiveColor As MenuItem
    Friend WithEvents menuActiveColorInherited As MenuItem
    Friend WithEvents menuActiveColorBlack As MenuItem
    Friend WithEvents menuActiveColorDarkGray As MenuItem
    Friend WithEvents menuActiveColorGray As MenuItem
    Friend WithEvents menuActiveColorLightGray As MenuItem
    Friend WithEvents menuActiveColorWhite As MenuItem
    Friend WithEvents menuActiveColorRed As MenuItem
    Friend WithEvents menuActiveColorOrange As MenuItem
    Friend WithEvents menuActiveColorYellow As MenuItem
    Friend WithEvents menuActiveColorLime As MenuItem
    Friend WithEvents menuActiveColorGreen As MenuItem

#End Region 'Properties Toolbar
End Class
