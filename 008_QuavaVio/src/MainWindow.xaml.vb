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

#End Region

#Region "Variables - Toolbars"

    ''' <summary>
    ''' Declared WithEvents so that methods of this partial class can handle the image's events
    ''' through Handles clauses. Friend lets other code in the same assembly reach it, and it holds
    ''' Nothing until assigned.
    ''' </summary>
    Friend WithEvents imgOpen As Image

#End Region 'Properties Toolbar
End Class
