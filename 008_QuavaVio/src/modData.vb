''' <summary>
''' Builds the shared lookup tables for sizes, connection types, categories and a 36-entry
''' letter-and-digit list, and loads hatch patterns from a text file into the shared Hatches
''' collection. initData must run before any of these arrays are read, because they stay Nothing
''' until it fills them. loadHatches reads the file line by line. A line starting with "*" opens a
''' new pattern, and the lines after it add segments to that pattern. Each pattern is added to
''' Hatches when the next header appears or the file ends.
''' </summary>
Module modData
    Friend iSizes(55) As String
    Friend iTypes(7) As String
    Friend sTypes(7) As String
    Friend alphaList(35) As String
    Friend Hatches As New CsHatchPatterns
    ''' <summary>
    ''' This is a 12-hour clock format with an AM/PM marker, so 14:05 is shown as "02:05 PM".
    ''' </summary>
    Friend dateFormat As String = "M/d/yyyy hh:mm tt"

    Friend Sub initData()
        ' Hatches load first. If the file cannot be opened, a message is shown and the tables
        ' below are still filled.
        loadHatches()

        sTypes(0) = "Turf Sprays"
        sTypes(1) = "Shrub Sprays"
        sTypes(2) = "Shrub Risers"
        sTypes(3) = "Turf Rotors"
        sTypes(4) = "Shrub Rotors"
        sTypes(5) = "Bubblers"
        sTypes(6) = "Low Volume"
        sTypes(7) = "Golf"

        ' Index 0 is "N/A", as in iTypes. Indexes do not follow size order: inch sizes fill 1–16,
        ' metric sizes fill 17–46, then 47 is 5/8" and 48–55 are more metric sizes. Any stored
        ' index must keep this mapping.
        iSizes(0) = "N/A"
        iSizes(1) = "3/8""" : iSizes(47) = "5/8"""
        iSizes(2) = "1/2""" : iSizes(48) = "17 mm"
        iSizes(3) = "3/4""" : iSizes(49) = "140 mm"
        iSizes(4) = "1"""   : iSizes(50) = "180 mm"
        iSizes(5) = "1 1/4""" : iSizes(51) = "355 mm"
        iSizes(6) = "1 1/2"""  : iSizes(52) = "400 mm"
        iSizes(7) = "2""" : iSizes(53) = "450 mm"
        iSizes(8) = "2 1/2""" : iSizes(54) = "500 mm"
        iSizes(9) = "3""" : iSizes(55) = "560 mm"
        iSizes(10) = "4"""
        iSizes(11) = "6"""
        iSizes(12) = "8"""
        iSizes(13) = "10"""
        iSizes(14) = "12"""
        iSizes(15) = "14"""
        iSizes(16) = "16""" : iSizes(33) = "75 mm"
        iSizes(17) = "8 mm" : iSizes(34) = "80 mm"
        iSizes(18) = "10 mm" : iSizes(35) = "90 mm"
        iSizes(19) = "12 mm" : iSizes(36) = "100 mm"
        iSizes(20) = "13 mm" : iSizes(37) = "110 mm"
        iSizes(21) = "15 mm" : iSizes(38) = "125 mm"
        iSizes(22) = "16 mm" : iSizes(39) = "150 mm"
        iSizes(23) = "18 mm" : iSizes(40) = "160 mm"
        iSizes(24) = "19 mm" : iSizes(41) = "175 mm"
        iSizes(25) = "20 mm" : iSizes(42) = "200 mm"
        iSizes(26) = "25 mm" : iSizes(43) = "225 mm"
        iSizes(27) = "30 mm" : iSizes(44) = "250 mm"
        iSizes(28) = "32 mm" : iSizes(45) = "280 mm"
        iSizes(29) = "40 mm" : iSizes(46) = "315 mm"
        iSizes(30) = "50 mm"
        iSizes(31) = "63 mm"
        iSizes(32) = "65 mm"

        iTypes(0) = "N/A"
        iTypes(1) = "Socket"
        iTypes(2) = "FIPT"
        iTypes(3) = "MIPT"
        iTypes(4) = "Barb"
        iTypes(5) = "Poly Pipe"
        iTypes(6) = "Compression"
        iTypes(7) = "Flange"

        ' There are 26 letters followed by the digits 1–9, then 0 at index 35.
        alphaList(0) = "a"
        alphaList(1) = "b"
        alphaList(2) = "c"
        alphaList(3) = "d"
        alphaList(4) = "e"
        alphaList(5) = "f"
        alphaList(6) = "g"
        alphaList(7) = "h"
        alphaList(8) = "i"
        alphaList(9) = "j"
        alphaList(10) = "k"
        alphaList(11) = "l"
        alphaList(12) = "m"
        alphaList(13) = "n"
        alphaList(14) = "o"
        alphaList(15) = "p"
        alphaList(16) = "q"
        alphaList(17) = "r"
        alphaList(18) = "s"
        alphaList(19) = "t"
        alphaList(20) = "u"
        alphaList(21) = "v"
        alphaList(22) = "w"
        alphaList(23) = "x"
        alphaList(24) = "y"
        alphaList(25) = "z"
        alphaList(26) = "1"
        alphaList(27) = "2"
        alphaList(28) = "3"
        alphaList(29) = "4"
        alphaList(30) = "5"
        alphaList(31) = "6"
        alphaList(32) = "7"
        alphaList(33) = "8"
        alphaList(34) = "9"
        alphaList(35) = "0"
    End Sub

    Friend Sub loadHatches()
        ' Clearing first lets loadHatches be called again without adding the same patterns twice.
        Hatches.Clear()
        Dim sr As System.IO.StreamReader

        Try
            sr = New System.IO.StreamReader(csApp.Path & "\data\hatch.dat")
        Catch ex As Exception
            MsgBox("Error reading hatch pattern file:  " & ex.Message)
            Exit Sub
        End Try

        Dim s, s1(), s2() As String
        Dim h As CsHatchPattern = Nothing
        Dim pl As CsHatchPatternLine
        Do
            ' ReadLine returns Nothing at end of stream. That Nothing sends control to the branch
            ' that adds the last pattern.
            s = sr.ReadLine
            If s IsNot Nothing Then
                If s.StartsWith("*") Then
                    If h IsNot Nothing Then
                        Try
                            ' If Add throws, the exception is swallowed and the pattern is dropped
                            ' without notice.
                            Hatches.Add(h)
                        Catch ex As Exception

                        End Try
                    End If
                    h = New CsHatchPattern
                    ' The text before the first comma, minus the "*", is the name. If there is no
                    ' comma, s1(1) throws and Description keeps its default.
                    s1 = s.Split(",")
                    h.HatchName = s1(0).Substring(1).Trim
                    Try
                        h.Description = s1(1).Trim
                    Catch ex As Exception

                    End Try
                Else
                    ' A segment line is two space-separated "x,y" tokens. For example, "0,0 10,5"
                    ' gives Point1 (0,0) and Point2 (10,5). Tokens after the second are ignored.
                    s1 = s.Split(" ")
                    If s1.Length >= 2 Then
                        pl = New CsHatchPatternLine
                        Try
                            s2 = s1(0).Split(",")
                            ' The strings are converted implicitly to Double. A bad number throws,
                            ' and only this segment is skipped.
                            pl.Point1 = New System.Windows.Point(s2(0), s2(1))
                            s2 = s1(1).Split(",")
                            pl.Point2 = New System.Windows.Point(s2(0), s2(1))
                            h.Lines.Add(pl)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Else
                ' Without this step, the last pattern in the file would never be added.
                If h IsNot Nothing Then
                    Try
                        Hatches.Add(h)
                    Catch ex As Exception

                    End Try
                End If
                Exit Do
            End If
        Loop
        sr.Close()

    End Sub

End Module
