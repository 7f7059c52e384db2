''' <summary>
''' Pairs an inherited flag with an explicit thickness; it starts inherited, at 0.1.
''' </summary>
Public Class CsLineThickness
    Public Inherited As Boolean = True
    Public Thickness As Double = 0.1

    Public Overloads Function Clone() As Object
        Dim lt As New CsLineThickness

        lt.Inherited = Inherited
        lt.Thickness = Thickness

        Return lt
    End Function
End Class
