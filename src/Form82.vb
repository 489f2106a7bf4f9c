''' <summary>
''' Problem sheet of Form81's six problems.
''' </summary>
Public Class Form82
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form81
    End Function
End Class
