''' <summary>
''' Links a key to a component key with an inclusion flag.
''' </summary>
Public Class CsFixtureAssignment
    Public Key As String = ""
    Public ComponentKey As String = ""
    Public Included As Boolean
End Class
