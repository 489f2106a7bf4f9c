''' <summary>
''' Answer sheet of Form41's six problems.
''' </summary>
Public Class Form43
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form41
    End Function
End Class
