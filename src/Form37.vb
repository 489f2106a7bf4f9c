''' <summary>
''' Answer sheet of Form35's six problems.
''' </summary>
Public Class Form37
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form35
    End Function
End Class
