''' <summary>
''' Problem sheet of Form75's six problems.
''' </summary>
Public Class Form76
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form75
    End Function
End Class
