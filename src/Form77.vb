''' <summary>
''' Answer sheet of Form75's six problems.
''' </summary>
Public Class Form77
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form75
    End Function
End Class
