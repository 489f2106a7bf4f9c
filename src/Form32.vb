''' <summary>
''' Problem sheet of Form31's six problems.
''' </summary>
Public Class Form32
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form31
    End Function
End Class
