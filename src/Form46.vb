''' <summary>
''' Problem sheet of Form45's six problems.
''' </summary>
Public Class Form46
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form45
    End Function
End Class
