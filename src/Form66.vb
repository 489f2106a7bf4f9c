''' <summary>
''' Problem sheet of Form65's six problems.
''' </summary>
Public Class Form66
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form65
    End Function
End Class
