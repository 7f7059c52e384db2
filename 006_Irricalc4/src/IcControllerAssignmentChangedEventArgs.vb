' Event data naming the project, the controller handle and the new controller assignment string.
Option Strict Off
Option Explicit On

Public Class IcControllerAssignmentChangedEventArgs
    Inherits EventArgs
    Public ProjectName As String
    Public ControllerHandle As String
    Public ControllerAssignment As String
End Class
