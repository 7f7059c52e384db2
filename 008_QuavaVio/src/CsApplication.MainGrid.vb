' Adds one field to the partial window class: the main layout grid, declared inside the Exports
' region nested in the Ribbon UI region.
Imports SyraZo.RainCAD.Platform.Core
Imports System.Windows.Markup
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports WW.Cad.Drawing
Imports SyraZo.RainCAD.Platform.Gui
Imports WW.Cad.Model
Imports WW.Math
Imports System.IO
Imports Xceed.Wpf.Toolkit
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization
Imports SyraZo.RainCAD.Common.Core
Imports SyraZo.RainCAD.Platform.Gui.Layout
Imports SyraZo.RainCAD.Platform.Gui.Infrastructure
Imports SyraZo.RainCAD.Platform.Gui.View
Imports WW.Cad.IO
Imports IoPath = System.IO.Path
Imports WW.Cad.Model.Entities
Imports WW.Math.Geometry
Imports SyraZo.RainCAD.Applications.MasterClass.Core
Imports SyraZo.RainCAD.Platform.Gui.ViewModel
Imports SyraZo.RainCAD.Platform.Gui.PropertyEditor

Partial Public Class CsApplication
    Inherits Window

#Region "Ribbon UI"


#Region "Exports"
    ''' <summary>
    ''' Because the field is WithEvents, any class method marked Handles gridMain is attached to
    ''' whichever Grid the field holds, and assigning a new Grid moves those handlers onto it.
    ''' </summary>
    Friend WithEvents gridMain As System.Windows.Controls.Grid
#End Region

#End Region
End Class
