''' <summary>
''' Problem sheet of Form41's six problems.
''' </summary>
Public Class Form42
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form41
    End Function
End Class
