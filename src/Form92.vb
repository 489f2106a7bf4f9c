''' <summary>
''' Problem sheet of Form91's six problems.
''' </summary>
Public Class Form92
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form91
    End Function
End Class
