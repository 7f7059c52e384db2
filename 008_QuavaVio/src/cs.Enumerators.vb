' Holds small data classes used across the program. A fillet or chamfer segment works out its
' angle and length from its two points each time they are read. A cursor set holds prebuilt WPF
' cursors, with a shared helper that builds a cursor from a byte buffer and falls back to the
' standard arrow when that fails. The other classes carry grouped entity areas, dimension text
' defaults, pricing fields, clipboard contents and project billing details.
Imports System.Windows
Imports System.Windows.Input

Public Class CsFilletChamferSegment
    Public StartPoint As Point
    Public EndPoint As Point

    ''' <summary>
    ''' The value is computed on every read from the current points, so changing StartPoint or
    ''' EndPoint is reflected right away.
    ''' </summary>
    Public ReadOnly Property Angle As Double
        Get
            Return getAngle(StartPoint, EndPoint)
        End Get
    End Property

    Public ReadOnly Property Length As Double
        Get
            Return getDistance(StartPoint, EndPoint)
        End Get
    End Property

End Class

Public Class CsCursors
    Public Selection As Cursor
    Public SelectionAdd As Cursor
    Public SelectionHandle As Cursor
    Public CrosshairSmall As Cursor
    Public CrosshairMedSmall As Cursor
    Public CrosshairMed As Cursor
    Public CrosshairMedLarge As Cursor
    Public CrosshairLarge As Cursor
    Public AddPoint As Cursor
    Public DelPoint As Cursor
    Public Wait As Cursor
    Public FormWait As Cursor

    ''' <summary>
    ''' Wraps the buffer in a memory stream and builds a cursor from it; any exception during
    ''' construction returns the system arrow cursor instead of failing.
    ''' </summary>
    Public Shared Function FromResource(ByRef cursorBuffer As Byte()) As Cursor
        Dim ms As System.IO.MemoryStream
        Try
            ms = New System.IO.MemoryStream(cursorBuffer)
            Return New Cursor(ms)
        Catch ex As Exception
            Return System.Windows.Input.Cursors.Arrow
        Finally
            ms.Dispose()
        End Try
    End Function

    Private Declare Function LoadCursorFromFile Lib "user32.dll" _
           Alias "LoadCursorFromFile" (ByVal fileName As String) As IntPtr

End Class

Public Class CsEntityArea
    Public Key As String
    Public AreaRect As Rect
    ''' <summary>
    ''' Untyped Visual Basic Collection, so entities of any type can be added and NumberOfEntities
    ''' simply reports its Count.
    ''' </summary>
    Public Entities As New Collection

    Public ReadOnly Property NumberOfEntities As Integer
        Get
            Return Entities.Count
        End Get
    End Property

End Class

Friend Class CsDimensionStyle
    ''' <summary>
    ''' Defaults give Arial text, middle alignment, size 1 and no bold, italic or underline.
    ''' </summary>
    Private Font As String = "Arial"
    Private Alignment As CsLeaderAlignment = CsLeaderAlignment.Middle
    Private Size As Double = 1
    Private Bold As Boolean = False
    Private Italic As Boolean = False
    Private Underline As Boolean = False
End Class

Friend Class CsPricing
    Public ListPrice As Double
    Public DiscountRate As Double
    Public LaborRate As Double
    Public PartNumber As String = ""
    Public TiedAssembly As String = ""
End Class

Friend Class CsClipboard
    Public HandlePoint As Point
    ''' <summary>
    ''' Copied items are held in keyed collections, so entities are stored by handle and layers and
    ''' symbols by name.
    ''' </summary>
    Public Entities As New CsEntities
    Public Layers As New CsLayers
    Public Symbols As New CsSymbols
End Class

Public Class CsProjectInformation
    Public JobNumber As String = ""
    Public SiteName As String = ""
    Public SiteAddress As String = ""
    Public SiteCity As String = ""
    Public SiteState As String = ""
    Public SiteZip As String = ""
    Public ContactName As String = ""
    Public ContactAddress As String = ""
    Public ContactCity As String = ""
    Public ContactState As String = ""
    Public ContactZip As String = ""
    Public ContactPhone As String = ""
    Public ContactEmail As String = ""

    Public OverheadLabor As Double
    Public OverheadMaterials As Double
    Public SalesTax As Double
    Public Profit As Double
    Public Fees As Double
    Public DirectLabor As Double
    Public ContractLabor As Double
    ''' <summary>
    ''' Declaring with upper bound 6 gives seven slots, indices 0 to 6, for each parallel array of
    ''' descriptions and amounts.
    ''' </summary>
    Public CustomExpenseDescription(6) As String
    Public CustomExpense(6) As Double

    ''' <summary>
    ''' Fills every description with an empty string so no slot is Nothing; the CustomExpense
    ''' amounts stay at their default of 0.
    ''' </summary>
    Public Sub New()
        Dim i As Integer
        For i = 0 To CustomExpenseDescription.Length - 1
            CustomExpenseDescription(i) = ""
        Next
    End Sub

End Class
