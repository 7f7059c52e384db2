Imports System.Management
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Threading
Imports QuavaVio.CsConstants
Imports RainCAD.Core

Partial Public Class CsApplication
    Inherits System.Windows.Window

End Class
