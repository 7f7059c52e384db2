''' <summary>
''' Two grip shapes: Square is 0 and Circle is 1.
''' </summary>
Public Enum CsGripType
    Square
    Circle
End Enum
