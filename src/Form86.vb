''' <summary>
''' Problem sheet of Form85's six problems.
''' </summary>
Public Class Form86
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form85
    End Function
End Class
