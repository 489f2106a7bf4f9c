''' <summary>
''' Problem sheet of Form101's six problems.
''' </summary>
Public Class Form102
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form101
    End Function
End Class
