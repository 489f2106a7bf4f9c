''' <summary>
''' Problem sheet of Form105's six problems.
''' </summary>
Public Class Form106
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form105
    End Function
End Class
