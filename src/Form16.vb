''' <summary>
''' Problem sheet of Form15's six problems.
''' </summary>
Public Class Form16
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form15
    End Function
End Class
