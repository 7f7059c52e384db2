Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' The main window's keyboard commands, bound with their shortcuts in
''' CsApplication.setCommandAndInputBindings. Each one clicks the menu item of the same action, so
''' a shortcut does exactly what its menu entry does.
''' </summary>
Public Class CsApplicationCommands

    ''' <summary>
    ''' Each command gets only a display text, a name and this class as its owner type. It has no
    ''' input gestures of its own, so a shortcut works only through a KeyBinding that points at it.
    ''' </summary>
    Public Shared ReadOnly NewDrawing As New RoutedUICommand("New Drawing", "NewDrawing", GetType(CsApplicationCommands))
    Public Shared ReadOnly Open As New RoutedUICommand("Open", "Open", GetType(CsApplicationCommands))
    Public Shared ReadOnly Save As New RoutedUICommand("Save", "Save", GetType(CsApplicationCommands))
    Public Shared ReadOnly Print As New RoutedUICommand("Print", "Print", GetType(CsApplicationCommands))
    Public Shared ReadOnly Undo As New RoutedUICommand("Undo", "Undo", GetType(CsApplicationCommands))
    Public Shared ReadOnly Redo As New RoutedUICommand("Redo", "Redo", GetType(CsApplicationCommands))
    Public Shared ReadOnly Cut As New RoutedUICommand("Cut", "Cut", GetType(CsApplicationCommands))
    Public Shared ReadOnly Copy As New RoutedUICommand("Copy", "Copy", GetType(CsApplicationCommands))
    Public Shared ReadOnly Paste As New RoutedUICommand("Paste", "Paste", GetType(CsApplicationCommands))
    ''' <summary>
    ''' The name passed here has no space, unlike the display text, so it reads as one identifier.
    ''' </summary>
    Public Shared ReadOnly PasteContinuous As New RoutedUICommand("Paste Continuous", "PasteContinuous", GetType(CsApplicationCommands))
    Public Shared ReadOnly SelectAll As New RoutedUICommand("Select All", "SelectAll", GetType(CsApplicationCommands))
    Public Shared ReadOnly QuickSelect As New RoutedUICommand("Quick Select", "QuickSelect", GetType(CsApplicationCommands))
    Public Shared ReadOnly MoveToFront As New RoutedUICommand("Move to Front", "MoveToFront", GetType(CsApplicationCommands))
    Public Shared ReadOnly MoveToBack As New RoutedUICommand("Move to Back", "MoveToBack", GetType(CsApplicationCommands))

    ''' <summary>
    ''' Raises the menu item's Click routed event with the item as its source. MenuItem.ClickEvent
    ''' bubbles, so Click handlers on the item and on its parent menus all run, just as they would
    ''' for a mouse click. The item must already exist, because a Nothing item would throw here.
    ''' </summary>
    Private Shared Sub click(item As MenuItem)
        item.RaiseEvent(New RoutedEventArgs(MenuItem.ClickEvent, item))
    End Sub

    ''' <summary>
    ''' Each handler has the ExecutedRoutedEventArgs signature so a CommandBinding can attach it.
    ''' Sender and e are ignored, so the menu item's Click handler cannot tell a shortcut from a
    ''' real click.
    ''' </summary>
    Public Shared Sub New_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuFileNew)
    End Sub
    Public Shared Sub Open_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuFileOpen)
    End Sub
    Public Shared Sub Save_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuFileSave)
    End Sub
    Public Shared Sub Print_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuFilePrint)
    End Sub
    ''' <summary>
    ''' Nothing is checked here, such as whether there is anything to undo. The outcome is whatever
    ''' menuEditUndo's Click handler does.
    ''' </summary>
    Public Shared Sub Undo_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditUndo)
    End Sub
    Public Shared Sub Redo_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditRedo)
    End Sub
    ''' <summary>
    ''' Cut, Copy and Paste are this class's own commands, not the framework's ApplicationCommands.
    ''' They reach the drawing only through the menu items, not through a focused control's built-in
    ''' clipboard handling.
    ''' </summary>
    Public Shared Sub Cut_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditCut)
    End Sub
    Public Shared Sub Copy_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditCopy)
    End Sub
    Public Shared Sub Paste_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditPaste)
    End Sub
    Public Shared Sub PasteContinuous_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditPasteContinuous)
    End Sub
    Public Shared Sub SelectAll_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditSelectAll)
    End Sub
    Public Shared Sub QuickSelect_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditQuickSelect)
    End Sub
    ''' <summary>
    ''' The event is raised on the draw-order submenu item itself, so its parent submenu does not
    ''' need to be open for the handler to run.
    ''' </summary>
    Public Shared Sub MoveToFront_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditDrawOrderMoveFront)
    End Sub
    Public Shared Sub MoveToBack_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        click(csApp.menuEditDrawOrderMoveBack)
    End Sub

End Class
