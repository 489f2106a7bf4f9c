''' <summary>
''' Problem sheet of Form55's six problems.
''' </summary>
Public Class Form56
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form55
    End Function
End Class
