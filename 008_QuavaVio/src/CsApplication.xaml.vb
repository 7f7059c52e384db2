Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.IO
Imports System.Printing
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Threading
Imports Irricalc.Classes
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports Spire.Pdf
Imports WW.Cad.Drawing
Imports WW.Math
Imports WW.Tools
Imports Xceed.Wpf.Toolkit


Partial Public Class CsApplication
    Inherits System.Windows.Window

    'Private entities in clipboard


    ''' <summary>
    ''' A System.Drawing.Bitmap holds a GDI+ handle. The previous image has to be disposed when a
    ''' new one is assigned, or its handle stays alive until finalization.
    ''' </summary>
    Friend customColorImage As Drawing.Bitmap

    Private alDrawingHost As CsDrawingHost

   
    Public showStartupAfterSubscription As Boolean
    Public passedMachineIdCheck As Boolean

#Region "Control Properties"

#Region " Menu Controls "

    ''' <summary>
    ''' Every WithEvents field follows the same rule. A method with a Handles clause on it is
    ''' attached to whatever object the field currently holds. Assigning a new control moves the
    ''' handler to that control, and assigning Nothing detaches it.
    ''' </summary>
    Friend WithEvents menuMain As System.Windows.Controls.Menu


    'File Menu
    Friend WithEvents menuFileNewDrawing As System.Windows.Controls.MenuItem
    Friend WithEvents menuFileTemplate As System.Windows.Controls.MenuItem
    ''' <summary>
    ''' There are exactly four fixed slots for recently opened drawings, so a longer list has no
    ''' item to show its fifth and later entries.
    ''' </summary>


    'Edit Menu

    'View Menu

    'Draw Menu

    'Irrigation Menu

    'Landscape Menu

    'Lighting Menu

    'Drainage Menu

    'Tools Menu

    'Help Menu

#End Region

#Region " Toolbar Controls "

    'Main Toolbar

    'Properties Toolbar

    'Status Controls

#End Region

    'Tools Toolbar

    'Dimensions Toolbar

    'Irrigation Toolbar

    'Reports Toolbar

    'Lighting Toolbar

    'Drainage Toolbar


    'Main Grid

    'Document Grid



    'Splash Screen

    'Startup Screen
    ''' <summary>
    ''' The WPF WebBrowser hosts a native window, so it is always drawn above WPF content in its
    ''' area. No WPF element, such as the splash panel, can cover it, and opacity, clipping and
    ''' transforms on it or its parents are not applied to it. It has to be hidden when something
    ''' must appear over it.
    ''' </summary>


    'Symbol Library window

    'Miscellaneous Symbols

    'Boats

    'Kitchens

    'Signs

    'Furniture

    'Pools

    'Arrow Symbols

    'Document Toolbar Window

#End Region

    ''' <summary>
    ''' These are Windows Forms timers inside a WPF window. Tick is raised through the message loop
    ''' of the thread that created the timer, so a timer created on the UI thread can touch WPF
    ''' controls in its handler without going through the Dispatcher. A timer raises nothing until
    ''' Start is called or Enabled is set to True, and setting Interval below 1 throws.
    ''' </summary>
    Friend WithEvents movementTimer As System.Windows.Forms.Timer
    Friend WithEvents startupTimer As System.Windows.Forms.Timer
    Friend WithEvents sessionTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' All of these flags start as False, so each one stays off until it is set.
    ''' </summary>
    Dim appActivated As Boolean
    Dim cancelSaveOnClose As Boolean
    Friend cancelCloseEvents As Boolean
    Dim continueLoading As Boolean

    'Subscription

    'Command Line
    Friend CommandLineUtility As CsCommandLineUtility

    'Startup window item collections
    Private recentDrawings As ObservableCollection(Of CsListViewItem)
    Private templateDrawings As ObservableCollection(Of CsListViewItem)
    ''' <summary>
    ''' These hold MenuItem elements, not data. A WPF element can have only one logical parent, so
    ''' each item can sit in one menu at a time. Adding the same instance to a second menu throws.
    ''' </summary>
    Friend menuTemplateDrawings As ObservableCollection(Of System.Windows.Controls.MenuItem)

    Private gettingStartedItems As ObservableCollection(Of CsListViewItem)

    ''' <summary>
    ''' A Start tab item opens on click: a recent drawing through the File menu's handler (Tag is
    ''' its slot), the new-drawing item through NewDocument. The selection is cleared first, so the
    ''' same item can be clicked again.
    ''' </summary>
    Private Sub lvStartup_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles lvStartupOpenDrawing.SelectionChanged, lvStartupNewDrawing.SelectionChanged
        Dim item As CsListViewItem = sender.SelectedItem
        If item Is Nothing Then Exit Sub
        sender.SelectedItem = Nothing
        If sender Is lvStartupNewDrawing Then NewDocument() Else menuFileLastDrawing1_Click(item, e)
    End Sub
End Class
