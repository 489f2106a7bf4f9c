''' <summary>
''' Problem sheet of Form35's six problems.
''' </summary>
Public Class Form36
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form35
    End Function
End Class
