''' <summary>
''' Problem sheet of Form51's six problems.
''' </summary>
Public Class Form52
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form51
    End Function
End Class
