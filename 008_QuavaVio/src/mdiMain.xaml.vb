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
    ''' These fields stay Nothing until Connect assigns them while InitializeComponent runs, so code
    ''' that runs before that must not touch them. Because they are WithEvents, assigning a new
    ''' control moves any Handles-clause handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents menuActiveColorAqua As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveColorRoyalBlue As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveColorBlue As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveColorViolet As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveColorMagenta As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveColorCustom As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyle As System.Windows.Controls.MenuItem
    Friend WithEvents txtActiveLineStyleText As System.Windows.Controls.TextBlock
    Friend WithEvents menuActiveLineStyleInherited As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleContinuous As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleDot As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleDash As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleLongDash As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleLongDashDash As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleDashDot As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleDashDotx2 As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineStyleDashDotx3 As System.Windows.Controls.MenuItem
    Friend WithEvents menuActiveLineThickness As System.Windows.Controls.MenuItem
    Friend WithEvents txtActiveLineThicknessText As System.Windows.Controls.TextBlock
    Friend WithEvents menuActiveLineThicknessInherited As System.Windows.Controls.MenuItem
    ''' <summary>
    ''' This is a TextBox inside the thickness menu, not a MenuItem, so its value arrives as free
    ''' text and has no Click event like the entries around it.
    ''' </summary>
    Friend WithEvents txtActiveLineThicknessCustom As System.Windows.Controls.TextBox
    Friend WithEvents statusAutoSaveDrawing As System.Windows.Controls.Primitives.StatusBar
    Friend WithEvents btnAutoSaveDrawingYes As System.Windows.Controls.Button
    Friend WithEvents btnAutoSaveDrawingNo As System.Windows.Controls.Button
    Friend WithEvents imgSessionStartStop As System.Windows.Controls.Image
    Friend WithEvents txtSessionTime As System.Windows.Controls.TextBlock
    Friend WithEvents txtAutoSaveDrawingLabel As System.Windows.Controls.TextBlock
    Friend WithEvents txtAutoSaveDrawingTime As System.Windows.Controls.TextBlock
    Friend WithEvents imgSubscription As System.Windows.Controls.Image
    Friend WithEvents txtSubscriptionLabel As System.Windows.Controls.TextBlock
    Friend WithEvents txtSubscriptionTimeLeft As System.Windows.Controls.TextBlock
    ''' <summary>
    ''' These six readouts are Labels, not TextBlocks, so they are updated through Content rather
    ''' than Text.
    ''' </summary>
    Friend WithEvents txtLocX As System.Windows.Controls.Label
    Friend WithEvents txtLocY As System.Windows.Controls.Label
    Friend WithEvents txtLocDX As System.Windows.Controls.Label
    Friend WithEvents txtLocDY As System.Windows.Controls.Label
    Friend WithEvents txtAngle As System.Windows.Controls.Label
    Friend WithEvents txtDistance As System.Windows.Controls.Label
    ''' <summary>
    ''' This is the only Menu here. The unit, grid snap and polar snap entries are MenuItems beneath
    ''' it.
    ''' </summary>
    Friend WithEvents menuUnitsAndSnap As System.Windows.Controls.Menu
    Friend WithEvents menuUnits As System.Windows.Controls.MenuItem
    ''' <summary>
    ''' The header text is a separate TextBlock, so it has to be set explicitly when the choice
    ''' changes. Checking a submenu item alone does not change it.
    ''' </summary>
    Friend WithEvents txtMenuUnits As System.Windows.Controls.TextBlock
    Friend WithEvents menuUnitsFeet As System.Windows.Controls.MenuItem
    Friend WithEvents menuUnitsMeters As System.Windows.Controls.MenuItem
    Friend WithEvents menuGridSnap As System.Windows.Controls.MenuItem
    Friend WithEvents txtMenuGridSnap As System.Windows.Controls.TextBlock
    Friend WithEvents menuGridSnapOff As System.Windows.Controls.MenuItem
    Friend WithEvents menuGridSnapSmall As System.Windows.Controls.MenuItem
    Friend WithEvents menuGridSnapLarge As System.Windows.Controls.MenuItem
    Friend WithEvents menuPolarSnap As System.Windows.Controls.MenuItem
    Friend WithEvents txtMenuPolarSnap As System.Windows.Controls.TextBlock
End Class
