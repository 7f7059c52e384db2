' Holds twelve monthly ETo rates for one area and location, and moves them to and from the
' EtoLocations table over an ADODB connection. Load fills Rate from the row matching Area and
' Location, so both must be set first. The worst-month properties and AnnualRate then derive their
' values from Rate.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports ADODB

Public Class IcEtoData

    Public Area As String = ""
    Public Location As String = ""
    ''' <summary>
    ''' Monthly rates with index 0 for the first month through 11; Load reads columns Rate0 to
    ''' Rate11 into the matching index.
    ''' </summary>
    Public Rate(11) As Double

    Public Function Clone() As IcEtoData
        Clone = New IcEtoData
        Clone.Area = Area
        Clone.Location = Location
        Dim i As Integer
        For i = 0 To 11
            Clone.Rate(i) = Rate(i)
        Next
    End Function

    Public Function Load(ByRef conn As Connection) As Boolean

        Dim rs As ADODB.Recordset
        Dim strSql As String
        Dim i As Integer

        rs = New ADODB.Recordset

        ' Single quotes in Area and Location are doubled so each value stays inside its SQL string
        ' literal.
        strSql = "SELECT * FROM EtoLocations WHERE Area = '" & Replace(Area, "'", "''") & "' AND Location = '" & Replace(Location, "'", "''") & "'"
        rs.Open(strSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' When no row matches, Rate keeps its earlier values, a message box is shown and False is
        ' returned.
        If Not rs.EOF And Not rs.BOF Then
            For i = 0 To 11
                Rate(i) = rs.Fields("Rate" & i).Value
            Next
            rs.Close()
            Return True
        Else
            rs.Close()
            MsgBox("Error Loading Data:  Location record not found.")
            Return False
        End If

    End Function

    Public Function Save(ByRef conn As Connection) As Boolean

        Dim rs As ADODB.Recordset
        Dim strSql As String
        Dim i As Integer

        rs = New ADODB.Recordset

        strSql = "UPDATE EtoLocations SET "

        For i = 0 To 11
            ' Invariant culture keeps a period as the decimal separator, so 4.5 is written as 4.5
            ' whatever the user's locale.
            strSql = strSql & "Rate" & i & " = " & Rate(i).ToString(System.Globalization.CultureInfo.InvariantCulture)
            If i < 11 Then strSql = strSql & ", "
        Next

        strSql = strSql & " WHERE Area = '" + Replace(Area, "'", "''") + "' AND Location = '" + Replace(Location, "'", "''") + "'"

        ' Returns True whenever Execute does not throw, including when no row matches Area and
        ' Location.
        conn.Execute(strSql)
        Return True

    End Function

    Public Function Save_BACKUP(ByRef conn As Connection) As Boolean

        Dim rs As ADODB.Recordset
        Dim strSql As String
        Dim i As Integer

        rs = New ADODB.Recordset

        strSql = "SELECT * FROM EtoLocations WHERE Area = '" & Replace(Area, "'", "''") & "' AND Location = '" & Replace(Location, "'", "''") & "'"
        ' Opens an updatable keyset cursor so the row's rate fields can be assigned and then
        ' written with Update.
        rs.Open(strSql, conn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        If Not rs.EOF And Not rs.BOF Then

            For i = 0 To 11
                rs.Fields("Rate" & i).Value = Rate(i)
            Next

            rs.Update()
            rs.Close()
            Return True

        Else
            rs.Close()
            MsgBox("Error Saving Data:  Location record not found.")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Highest monthly rate, starting from 0, so rates that are all zero or negative give 0.
    ''' </summary>
    Public ReadOnly Property WorstRate As Double
        Get
            Dim i As Integer
            Dim worst As Double
            For i = 0 To 11
                If Me.Rate(i) > worst Then worst = Me.Rate(i)
            Next
            Return worst
        End Get
    End Property

    Public ReadOnly Property WorstMonthDays As Double
        Get
            Dim i As Integer
            Dim worst As Double
            Dim days As Integer
            For i = 0 To 11
                ' Strict greater-than keeps the earliest month on ties; February always counts 28
                ' days, and if no rate exceeds 0 the result is 0.
                If Me.Rate(i) > worst Then
                    worst = Me.Rate(i)
                    Select Case i
                        Case 0 : days = 31
                        Case 1 : days = 28
                        Case 2 : days = 31
                        Case 3 : days = 30
                        Case 4 : days = 31
                        Case 5 : days = 30
                        Case 6 : days = 31
                        Case 7 : days = 31
                        Case 8 : days = 30
                        Case 9 : days = 31
                        Case 10 : days = 30
                        Case 11 : days = 31
                    End Select

                End If
            Next
            Return days
        End Get
    End Property

    ''' <summary>
    ''' Sum of the twelve monthly rates, used as the annual ETo in the site and area calculations.
    ''' </summary>
    Public Function AnnualRate() As Double

        Dim i As Integer
        Dim total As Double

        For i = 0 To 11
            total = total + Rate(i)
        Next

        Return total

    End Function

End Class
