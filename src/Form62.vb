''' <summary>
''' Problem sheet of Form61's six problems.
''' </summary>
Public Class Form62
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form61
    End Function
End Class
