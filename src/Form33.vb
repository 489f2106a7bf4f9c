''' <summary>
''' Answer sheet of Form31's six problems.
''' </summary>
Public Class Form33
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form31
    End Function
End Class
