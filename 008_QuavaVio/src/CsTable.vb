' Holds one table's content for CsTableBuilder: a title, column definitions, row collections of
' cell text, and header colour options.
Option Explicit On

Imports System.Windows.Media
Imports System.Windows

Public Class CsTable
    Public Title As String = ""
    Public Columns As New System.Collections.ObjectModel.Collection(Of CsTableColumn)
    Public Rows As New Collection
    Public ShowHeader As Boolean = True
    Public OverrideHeaderColor As Boolean
    Public HeaderBackColor As Color
    Public HeaderTextColor As Color
End Class
