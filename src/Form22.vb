''' <summary>
''' Problem sheet of Form21's six problems.
''' </summary>
Public Class Form22
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form21
    End Function
End Class
