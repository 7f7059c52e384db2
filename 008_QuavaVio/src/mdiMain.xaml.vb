Imports System.Web
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Spire.Pdf
Imports SRToolkit
Imports SRToolkit.Dialogs
Imports SRToolkit.Utilities
Imports WW
Imports WW.Actions
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports WW.Cad.Drawing.Serialization
Imports WW.Cad.IO
Imports WW.Math
Imports WW.Math.Geometry
Imports WW.WPF

Partial Public Class CsApplication
    Inherits Window


    ''' <summary>
    ''' Declared WithEvents, so methods in this partial class can handle its events through Handles
    ''' clauses rather than wiring them up by hand.
    ''' </summary>
    Friend WithEvents imgSubscription As System.Windows.Controls.Image
    ''' <summary>
    ''' These six readouts are Labels, not TextBlocks, so they are updated through Content rather
    ''' than Text.
    ''' </summary>
    Friend WithEvents txtLocX As System.Windows.Controls.Label
    ''' <summary>
    ''' This label and the rest of the readouts spell out System.Windows.Controls.Label in full
    ''' because the imported System.Windows.Forms namespace also defines a Label, which would make
    ''' the bare name ambiguous.
    ''' </summary>
    Friend WithEvents txtLocY As System.Windows.Controls.Label
    Friend WithEvents txtLocDX As System.Windows.Controls.Label
    Friend WithEvents txtLocDY As System.Windows.Controls.Label
    Friend WithEvents txtAngle As System.Windows.Controls.Label
    Friend WithEvents txtDistance As System.Windows.Controls.Label
End Class
