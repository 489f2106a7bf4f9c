''' <summary>
''' Answer sheet of Form81's six problems.
''' </summary>
Public Class Form83
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form81
    End Function
End Class
