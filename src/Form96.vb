''' <summary>
''' Problem sheet of Form95's six problems.
''' </summary>
Public Class Form96
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form95
    End Function
End Class
