''' <summary>
''' Problem sheet of Form71's six problems.
''' </summary>
Public Class Form72
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form71
    End Function
End Class
